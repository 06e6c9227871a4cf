Imports System.IO

''' <summary>
''' A settings dialog that edits the result-file save folder and the user name stored in
''' SettingUtility.Instance. Load copies both settings into the text boxes. OK checks a changed
''' folder path before saving it. The _isFormClosable flag links the button handlers to FormClosing.
''' A failed OK sets it to False so the close is cancelled, and Cancel or a successful OK sets it
''' back to True.
''' </summary>
Public Class SettingsForm

#Region "constructor ---------------------------------------------------------------------------------------------------------------------"
  Public Sub New()

    ' この呼び出しはデザイナーで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    Call Me.ApplyResources()

  End Sub
#End Region

#Region "non public properties -----------------------------------------------------------------------------------------------------------"
  ''' <summary>
  ''' OkButton closes the form through its DialogResult. While this is False, FormClosing cancels
  ''' that close and keeps the dialog open after failed validation.
  ''' </summary>
  Private _isFormClosable As Boolean = True
#End Region

#Region "non public methods --------------------------------------------------------------------------------------------------------------"
  ''' <summary>
  ''' Called after InitializeComponent, so the title set here replaces the one assigned by the
  ''' designer code.
  ''' </summary>
  Private Sub ApplyResources()

    Me.Text = AssemblyUtility.GetFormText(Me)

  End Sub
#End Region

#Region "event handlers ------------------------------------------------------------------------------------------------------------------"
  Private Sub BrowseDataDirectoryPathButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseDataDirectoryPathButton.Click

    With Me.DataDirectoryFolderBrowserDialog
      ' Only an OK choice in the folder browser replaces the box text; cancelling the browser
      ' leaves the typed path as it was.
      If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
        Me.ResultDatSavePathTextBox.Text = .SelectedPath
      End If
    End With

  End Sub

  Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click

    ' ResultDatSavePath のテキストを取得し、正規化します。
    Dim resultDatSavePath As String = Me.ResultDatSavePathTextBox.Text
    ' Trimmed before comparing, and shown back so the box matches what gets saved.
    resultDatSavePath = resultDatSavePath.Trim
    Me.ResultDatSavePathTextBox.Text = resultDatSavePath

    ' テキストが変更されているか、判定します。
    Dim isTextChanged As Boolean = (resultDatSavePath.ToLower <> SettingUtility.Instance.ResultDatSavePath.ToLower)
    ' The comparison uses ToLower, so a path differing only in case, such as "C:\Data" against
    ' "c:\data", counts as unchanged and skips both checking and saving.
    If isTextChanged Then

      ' 空ならば、データフォルダーをデフォルト値とします。
      If String.IsNullOrWhiteSpace(resultDatSavePath) Then
        ' The defaulted path is checked and saved like a typed one, so an empty box ends up
        ' storing the data folder as the setting.
        resultDatSavePath = FileUtility.DataPath.FullName
        Me.ResultDatSavePathTextBox.Text = resultDatSavePath
      End If

      ' 採点結果ファイル保存場所の検証を行います。
      '
      ' * 検証処理は次の 2 段階からなります。
      '   1. 指定されたパスについて、書き込み権限が得られるかを調べます。
      '   2. ファイルシステムへの保存が可能であれば、次に指定されたパスに書き込み可能な空き領域が存在するかを 
      '      循環検証します。
      '

      ' 存在しないならば、抜けます
      If Not Directory.Exists(resultDatSavePath) Then

        Dim messageText As String = My.Resources.MessageItsNotWritableDirectory
        Dim caption As String = AssemblyUtility.GetApplicationName(Nothing)
        Dim buttons As MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
        Dim messageIcon As MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
        Dim defaultButton As MessageBoxDefaultButton = System.Windows.Forms.MessageBoxDefaultButton.Button1
        messageText = String.Format(messageText, resultDatSavePath)
        Call MessageBox.Show(messageText, caption, buttons, messageIcon, defaultButton)

        ' Keeps the dialog open, and the new path is not saved.
        Me._isFormClosable = False
        ' Leaving here also skips the user-name update below, so a bad path discards both edits.
        Exit Sub

      End If

      ' 空き領域が存在しないならば、繰り返します。
      While Not FileUtility.HasEnoughSpaceAndReady(resultDatSavePath)

        Dim messageText As String = My.Resources.MessageNotEnoughSpaceOrNotReady
        Dim caption As String = AssemblyUtility.GetApplicationName(Nothing)
        Dim buttons As MessageBoxButtons = MessageBoxButtons.RetryCancel
        Dim messageIcon As MessageBoxIcon = MessageBoxIcon.Exclamation
        Dim defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1
        messageText = String.Format(messageText, resultDatSavePath)
        ' Retry runs the check again on the same path, so the loop ends only when the check passes
        ' or the user declines.
        Dim result As DialogResult = MessageBox.Show(messageText, caption, buttons, messageIcon, defaultButton)

        ' 「キャンセル」がクリックされたならば、値の変更を破棄して抜けます。
        If result <> System.Windows.Forms.DialogResult.Retry Then
          ' Any answer other than Retry blocks the close through the flag, so the dialog stays
          ' open for another edit.
          Me._isFormClosable = False
          Exit Sub
        End If

      End While

      ' 検証が成功ならば、値を設定します。
      SettingUtility.Instance.ResultDatSavePath = Me.ResultDatSavePathTextBox.Text

    End If

    ' 名前を設定します。
    If Me.UserNameTextBox.Text <> SettingUtility.Instance.UserName Then
      ' Unlike the path, the name is compared case-sensitively, so a change in case alone is
      ' saved.
      SettingUtility.Instance.UserName = Me.UserNameTextBox.Text
    End If

    ' Resetting here lets an OK that succeeds after an earlier failure close the dialog.
    Me._isFormClosable = True

  End Sub

  Private Sub AbortButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AbortButton.Click

    ' Cancel always closes the dialog, even after a failed OK.
    Me._isFormClosable = True

  End Sub

  Private Sub SettingsForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

    ' This check runs for every close, including the title-bar button, which also stays blocked
    ' after a failed OK until OK succeeds or Cancel is clicked.
    If Not Me._isFormClosable Then
      e.Cancel = True
    End If

  End Sub

  Private Sub SettingsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

    Me.ResultDatSavePathTextBox.Text = SettingUtility.Instance.ResultDatSavePath
    Me.UserNameTextBox.Text = SettingUtility.Instance.UserName
    ' An empty setting shows the default data folder, the same one OK falls back to.
    If String.IsNullOrWhiteSpace(Me.ResultDatSavePathTextBox.Text) Then
      ' With an empty setting, the shown default differs from the stored empty value, so pressing
      ' OK treats it as a change and validates and saves it.
      Me.ResultDatSavePathTextBox.Text = FileUtility.DataPath.FullName
    End If

  End Sub
#End Region

End Class
