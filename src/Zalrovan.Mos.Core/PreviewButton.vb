' Makes a clickable tile from a picture box and a label that lights up with MouseOverBackColor on
' hover or focus, and opens its ContextMenuStrip below itself on a left click or the Enter key.
' Enter and leave events from the control, its two children and the menu all feed one counter. The
' highlight therefore clears only when every enter has been matched by a leave and the menu is
' hidden. Closing the menu resets the counter. Losing focus clears the highlight outright.
Imports System.ComponentModel

Public Class PreviewButton
    Private _image As Image
    Private _text As String
    Private _mouseOverBackColor As Color
    ''' <summary>
    ''' Net count of MouseEnter minus MouseLeave events seen across the control, its children and
    ''' the menu. It is reset to 0 when the menu closes.
    ''' </summary>
    Private _mouseOverCount As Integer
    Public Sub New()
        InitializeComponent()
        InitializeControls()
    End Sub
    Private Sub InitializeControls()
        ' With the children out of the tab order, keyboard focus lands on this control, where the
        ' GotFocus, LostFocus and KeyDown handlers are attached.
        PreviewPictureBox.TabStop = False
        PreviewLabel.TabStop = False
    End Sub

    ''' <summary>
    ''' Mirrors the ContextMenuStrip property so that the Handles clauses on this field attach to
    ''' whichever menu is currently assigned.
    ''' </summary>
    Private WithEvents _contextMenuStrip As ContextMenuStrip
    Private Sub PreviewButton_ContextMenuStripChanged(sender As Object, e As EventArgs) Handles Me.ContextMenuStripChanged
        _contextMenuStrip = ContextMenuStrip
    End Sub

    Private Sub PreviewButton_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        BackColor = _mouseOverBackColor
    End Sub

    Private Sub PreviewButton_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            If ContextMenuStrip Is Nothing Then Exit Sub

            ContextMenuStrip.Show(Me, New Point(0, Height))
            ' Counts as an extra enter, so the highlight survives the mouse leaving while the menu
            ' is open.
            Control_MouseEnter(sender, e)
        End If
    End Sub

    Private Sub PreviewButton_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        BackColor = Color.Transparent
    End Sub

    Private Sub Control_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown, PreviewPictureBox.MouseDown, PreviewLabel.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                If ContextMenuStrip IsNot Nothing Then
                    ContextMenuStrip.Show(Me, New Point(0, Height))
                End If
                ' Runs even when no menu is assigned, which raises the count by one.
                Control_MouseEnter(sender, e)
            Case MouseButtons.Right

        End Select
    End Sub

    Private Sub _contextMenuStrip_Click(sender As Object, e As EventArgs) Handles _contextMenuStrip.Click
        If _contextMenuStrip Is Nothing Then Exit Sub

        ' A click anywhere on the strip closes it, which then raises Closed and resets the
        ' highlight.
        _contextMenuStrip.Close()
    End Sub

    Private Sub Control_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter, PreviewPictureBox.MouseEnter, PreviewLabel.MouseEnter, _contextMenuStrip.MouseEnter
        BackColor = _mouseOverBackColor
        _mouseOverCount += 1
    End Sub

    Private Sub PreviewButton_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, PreviewPictureBox.MouseLeave, PreviewLabel.MouseLeave, _contextMenuStrip.MouseLeave
        _mouseOverCount -= 1
        ' If the mouse enters the control and then the label, the count is 2. One leave brings it
        ' to 1, so the color is kept.
        If _mouseOverCount > 0 Then Exit Sub

        If _contextMenuStrip IsNot Nothing AndAlso _contextMenuStrip.Visible Then Exit Sub

        BackColor = Color.Transparent
    End Sub

    Private Sub _contextMenuStrip_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles _contextMenuStrip.Closed
        ' Clears any leftover enters so the next hover starts from zero, even if the pointer is
        ' still over the control.
        _mouseOverCount = 0
        BackColor = Color.Transparent
    End Sub

    <Browsable(True), _
     EditorBrowsable(EditorBrowsableState.Always), _
     DefaultValue(GetType(Image), Nothing)> _
    Public Property Image As Image
        Get
            Return _image
        End Get
        Set(value As Image)
            ' A Nothing value always passes this check, so the picture box is cleared.
            If value IsNot Nothing AndAlso value.Equals(_image) Then Exit Property

            _image = value
            PreviewPictureBox.Image = value
        End Set
    End Property

    <Browsable(True), _
     EditorBrowsable(EditorBrowsableState.Always), _
     DefaultValue(GetType(String), "")> _
    Overrides Property Text As String
        Get
            Return _text
        End Get
        Set(value As String)
            If value.Equals(_text) Then Exit Property

            _text = value
            PreviewLabel.Text = value
        End Set
    End Property

    Public Property MouseOverBackColor As Color
        Get
            Return _mouseOverBackColor
        End Get
        Set(value As Color)
            If value.Equals(_mouseOverBackColor) Then Exit Property

            _mouseOverBackColor = value
        End Set
    End Property

    Overloads Property Cursor As Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(value As Cursor)
            MyBase.Cursor = value
            ' Only direct children are updated, so hovering the picture box or label shows the
            ' same cursor.
            For Each ctrl As Control In Controls
                ctrl.Cursor = value
            Next
        End Set
    End Property

End Class
