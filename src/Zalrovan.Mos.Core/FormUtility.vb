' Applies the colors defined in the assembly resources to a flat button: the base color for its
' background and the sub color for both the hover and pressed backgrounds.
Imports System.Windows.Forms

''' <summary>
''' フォーム関連に特有の汎用処理を提供します。
''' </summary>
''' <remarks></remarks>
Public Class FormUtility
    ''' <summary>
    ''' リソースに登録されている色をボタンに適用します。
    ''' </summary>
    ''' <param name="button"></param>
    ''' <remarks></remarks>
    Public Shared Sub ApplyResourcesColorToFlatButton(ByVal button As Button)
        With button
            .BackColor = AssemblyUtility.GetBaseColor(Nothing)
            With .FlatAppearance
                ' The hover and pressed states share one color, so the two are not visually
                ' distinguished.
                .MouseDownBackColor = AssemblyUtility.GetBaseSubColor()
                .MouseOverBackColor = AssemblyUtility.GetBaseSubColor()
            End With
        End With
    End Sub

End Class
