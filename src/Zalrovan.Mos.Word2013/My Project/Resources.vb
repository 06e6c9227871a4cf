Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' このコースのリソースです。Core の AssemblyUtility が名前で読みます。画像とアイコンは空の仮画像です。
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        ''' <summary>コース名です。</summary>
        Friend ReadOnly Property CourseName As String = "Word 2013"
        ''' <summary>コースのアプリケーションで扱うファイルの拡張子です (カンマ区切り)。</summary>
        Friend ReadOnly Property CourseApplicationExtension As String = ".docx,.docm"
        ''' <summary>問題ファイル名の書式です ({0} 分類 2 桁, {1} 問題番号 2 桁, カンマ区切りで優先順)。</summary>
        Friend ReadOnly Property QuestionFileNameFormat As String = "w{0}-{1}.docx,w{0}-{1}.docm"
        ''' <summary>資料ファイル名の書式です。</summary>
        Friend ReadOnly Property ResourceFileNameFormat As String = "w{0}-{1}.docx"
        ''' <summary>解答ファイル名の書式です (カンマ区切りで優先順)。</summary>
        Friend ReadOnly Property AnswerFileNameFormat As String = "w{0}-{1}.docx,w{0}-{1}.docm"
        ''' <summary>動画ファイル名の書式です。動画解答のないコースでは "not supported" です。</summary>
        Friend ReadOnly Property MovieFileNameFormat As String = "{0}-{1}.mp4"
        ''' <summary>サポートサイトのアドレスです。</summary>
        Friend ReadOnly Property SupportSiteUrl As String = "http://127.0.0.1:8765/"
        ''' <summary>インストラクションの HTML です ({0} メニュー, {1} 見出し, {2} タスク, {3} 完成例)。</summary>
        Friend ReadOnly Property InstructionBase As String = "<!DOCTYPE html>" & vbCrLf & "<html><head><meta charset=""utf-8"" /><title>インストラクション</title><style>body {{ font-family: sans-serif; font-size: 10pt; }} .sampleimage {{ max-width: 100%; }}</style></head>" & vbCrLf & "<body><div id=""menu"">{0}</div>" & vbCrLf & "<div id=""header"">{1}</div>" & vbCrLf & "<div id=""task"">{2}</div>" & vbCrLf & "<div id=""sample"">{3}</div></body></html>"
        ''' <summary>基本色です。</summary>
        Friend ReadOnly Property BaseColor As String = "#2B579A"
        ''' <summary>補助色です。</summary>
        Friend ReadOnly Property BaseSubColor As String = "#7A9CD0"
        ''' <summary>白に近い補助色です。</summary>
        Friend ReadOnly Property BaseSubColorForWhiteLight As String = "#E4ECF7"
        ''' <summary>満点です。</summary>
        Friend ReadOnly Property FullPoint As String = "1000"
        ''' <summary>合格点です。</summary>
        Friend ReadOnly Property SuccessPoint As String = "700"
        ''' <summary>二重起動のメッセージです。</summary>
        Friend ReadOnly Property MessageDoubleBoot As String = "MOS模擬テスト Word 2013 はすでに起動しています。"
        ''' <summary>Word 2013 も 2016 もないときのメッセージです。</summary>
        Friend ReadOnly Property MessageIsNotInstalledOfficeApplication As String = "Microsoft Word 2013 がインストールされていないため、起動できません。"
        ''' <summary>Word 2016 で実行するときのメッセージです。</summary>
        Friend ReadOnly Property MessageIsNotInstalledTargetOfficeApplication As String = "Microsoft Word 2013 が見つかりません。Word 2016 で実行します。画面や操作が 2013 と異なる場合があります。"

        ''' <summary>タイトル画像 (空の仮画像) です。</summary>
        Friend ReadOnly Property Title As Global.System.Drawing.Bitmap
            Get
                ' A new 1 by 1 bitmap is built on every read and nothing is cached, so each caller
                ' gets a separate image, and disposing one does not affect later reads.
                Return New Global.System.Drawing.Bitmap(1, 1)
            End Get
        End Property

        ''' <summary>アイコン (空の仮アイコン) です。</summary>
        Friend ReadOnly Property MosIcon As Global.System.Drawing.Icon
            Get
                ' The Using block disposes the 16 by 16 bitmap once GetHicon has made an icon
                ' handle from it. The handle is separate from the bitmap, so the returned Icon is
                ' still usable after the bitmap is gone.
                Using blank As New Global.System.Drawing.Bitmap(16, 16)
                    ' Each read of MosIcon makes a new bitmap, a new handle and a new Icon, so two
                    ' reads never return the same object.
                    Return Global.System.Drawing.Icon.FromHandle(blank.GetHicon())
                End Using
            End Get
        End Property

    End Module

End Namespace
