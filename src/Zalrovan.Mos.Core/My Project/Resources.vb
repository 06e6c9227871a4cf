Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Core の文字列と画像のリソースです。画像は空の仮画像です。
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

#Region "文字列"
        ''' <summary>バージョン情報の本文です。{0} 製品名, {1} 著作権, {2} バージョン, {3} 最終更新, {4} 免責事項, {5} 「動画解答と」</summary>
        Friend ReadOnly Property AboutMessageFormat As String = "{0}" & vbCrLf & "{1}" & vbCrLf & "バージョン {2}" & vbCrLf & "最終更新 {3}" & vbCrLf & vbCrLf & "本製品は{5}データファイルを用いて学習する模擬テストです。" & vbCrLf & vbCrLf & "{4}"
        ''' <summary>体験版のバージョン情報の本文です。{0} 製品名, {1} 著作権, {2} バージョン, {3} 免責事項</summary>
        Friend ReadOnly Property AboutMessageFormatForTrial As String = "{0} 体験版" & vbCrLf & "{1}" & vbCrLf & "バージョン {2}" & vbCrLf & vbCrLf & "{3}"
        ''' <summary>免責事項です。</summary>
        Friend ReadOnly Property Disclaimer As String = "本製品は模擬テストです。実際の試験の内容や採点とは異なる場合があります。"
        ''' <summary>
        ''' These confirmation prompts contain no format items, so they are used as they are, with
        ''' no arguments.
        ''' </summary>
        Friend ReadOnly Property MessageAbortTest As String = "テストを中止します。よろしいですか？"
        Friend ReadOnly Property MessageCloseOfficeDialog As String = "Office アプリケーションのダイアログを閉じてから操作してください。"
        Friend ReadOnly Property MessageFinishTest As String = "テストを終了して採点します。よろしいですか？"
        Friend ReadOnly Property MessageResetTest As String = "この問題をリセットして最初からやり直します。よろしいですか？"
        ''' <summary>
        ''' Read by MarkResultDetailControl.IsValid. Note the spelling MessageInValid, which differs
        ''' from the image name Invalid, so renaming either means updating that setter.
        ''' </summary>
        Friend ReadOnly Property MessageValid As String = "合格"
        Friend ReadOnly Property MessageInValid As String = "不合格"
        ''' <summary>
        ''' Plain messages with no format items, unlike the folder and file messages below that take
        ''' {0}.
        ''' </summary>
        Friend ReadOnly Property MessageMovieNone As String = "この問題の動画解答が見つかりません。"
        Friend ReadOnly Property MessageResultFileNotFound As String = "この成績の解答ファイルがありません。"
        Friend ReadOnly Property MessageTrialHasNoMovie As String = "体験版では動画解答を見ることはできません。"
        ''' <summary>{0} フォルダー</summary>
        Friend ReadOnly Property MessageItsNotWritableDirectory As String = "フォルダー「{0}」は存在しないか、書き込みできません。"
        ''' <summary>{0} フォルダー</summary>
        Friend ReadOnly Property MessageNotEnoughSpaceOrNotReady As String = "「{0}」の空き容量が不足しているか、ドライブの準備ができていません。"
        ''' <summary>{0} ファイル</summary>
        Friend ReadOnly Property MessageNotEnoughSpaceOrNotReadyRetry As String = "「{0}」を保存できません。空き容量が不足しているか、ドライブの準備ができていません。もう一度試しますか？"
        ''' <summary>{0} ファイル名</summary>
        Friend ReadOnly Property MessageOutputLogComplete As String = "デスクトップにログファイル「{0}」を出力しました。"
        ''' <summary>
        ''' A yes/no question with no arguments. The file name appears only in
        ''' MessageOutputLogComplete, as {0}.
        ''' </summary>
        Friend ReadOnly Property MessageOutputLogFile As String = "ログファイルをデスクトップに出力しますか？"
        ''' <summary>動画の共有フォルダー名です。</summary>
        Friend ReadOnly Property MovieDirectoryName As String = "MOS模擬テスト動画"
        ''' <summary>{0} 現在の問題, {1} 問題数</summary>
        Friend ReadOnly Property ProgressFormat As String = "{0}/{1}"
        ''' <summary>経過時間 (TimeSpan) の書式です。</summary>
        Friend ReadOnly Property RequiredTimeFormat As String = "hh\:mm\:ss"
        ''' <summary>成績の解答ファイル名です。{0} 日時 (yyyyMMdd_hhmmss), {1} 拡張子</summary>
        Friend ReadOnly Property ResultFileNameFormat As String = "Result_{0}{1}"
        ''' <summary>空き容量の目安 (MB) です。</summary>
        Friend ReadOnly Property MeanDriveSpace As String = "100"
        ''' <summary>共有ボタンの HTML を作る XSLT です。</summary>
        Friend ReadOnly Property TwitterButton As String =
            "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" &
            "<xsl:output method=""html"" encoding=""utf-8""/>" &
            "<xsl:template match=""/*""><html><body style=""margin:0"">" &
            "<a href=""{Href}"" class=""{ClassName}"" data-url=""{DataUrl}"" data-text=""{DataText}"" data-lang=""{DataLang}""><xsl:value-of select=""DataText""/></a>" &
            "</body></html></xsl:template></xsl:stylesheet>"
#End Region

#Region "画像 (空の仮画像)"
        ''' <summary>
        ''' Each read builds a new 1×1 Bitmap, so two reads never return the same object and the
        ''' caller owns what it receives. MarkResultDetailControl.IsValid uses this property and
        ''' Invalid.
        ''' </summary>
        Friend ReadOnly Property Valid As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        ''' <summary>
        ''' Like Valid, this gives a fresh 1×1 Bitmap on every access, and nothing is cached in this
        ''' module.
        ''' </summary>
        Friend ReadOnly Property Invalid As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        ''' <summary>
        ''' Returns 1×1 regardless of the name, so any layout sized from these images sees one
        ''' pixel.
        ''' </summary>
        Friend ReadOnly Property Valid16 As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        Friend ReadOnly Property InValid16 As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        ''' <summary>
        ''' A fresh 1×1 Bitmap per read, so a control that assigns it as a background image gets its
        ''' own instance each time.
        ''' </summary>
        Friend ReadOnly Property PointBar_BackgroundImage As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        Friend ReadOnly Property Printer As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        ''' <summary>
        ''' Same behaviour as the other image properties: a new 1×1 Bitmap per access.
        ''' </summary>
        Friend ReadOnly Property BackButton As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        Friend ReadOnly Property SectionBar_bar As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        ''' <summary>
        ''' The header, bar and footer images all share this pattern, so each section part gets a
        ''' separate 1×1 object.
        ''' </summary>
        Friend ReadOnly Property SectionBar_header As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        Friend ReadOnly Property SectionBar_footer As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        ''' <summary>
        ''' A new 1×1 Bitmap on each read, like every image property in this region.
        ''' </summary>
        Friend ReadOnly Property ZalrovanLogo As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
        ''' <summary>
        ''' The lower-case name is used exactly as it stands by any caller. It too returns a fresh
        ''' 1×1 Bitmap each time.
        ''' </summary>
        Friend ReadOnly Property loading As Bitmap
            Get
                Return New Bitmap(1, 1)
            End Get
        End Property
#End Region

    End Module

End Namespace
