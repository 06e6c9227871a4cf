' Holds process-wide settings in one shared instance created when the type loads. The string
' properties raise ValueChanged with their own name whenever they are set, so a listener can store
' them. SetTestPartSettings loads the test-part layout from an XML string, and TestParts stays
' Nothing until it has run.
Imports Zalrovan.Mos.Core.PartSettings
Imports System.IO
Imports System.Xml.Serialization

Public Class SettingUtility

#Region "singleton"
    ''' <summary>
    ''' singletonを実現するためのインスタンス
    ''' </summary>
    Private Shared _instance As New SettingUtility
    ''' <summary>
    ''' 唯一のインスタンスを返す
    ''' </summary>
    Public Shared ReadOnly Property Instance() As SettingUtility
        Get
            Return _instance
        End Get
    End Property
    Private Sub New()
    End Sub
#End Region

    Public Property SettingsButton_Visible As Boolean

    Private _resultDatSavePath As String
    Public Property ResultDatSavePath As String
        Get
            ' A read that finds the path empty or whitespace falls back to FileUtility.DataPath
            ' and raises ValueChanged, so a getter can notify listeners too.
            If String.IsNullOrWhiteSpace(_resultDatSavePath) Then
                _resultDatSavePath = FileUtility.DataPath.FullName
                RaiseEvent ValueChanged("ResultDatSavePath", _resultDatSavePath)
            End If
            Return _resultDatSavePath
        End Get
        Set(value As String)
            _resultDatSavePath = value
            ' The event fires even when the value is unchanged; setting whitespace makes the next
            ' read fall back again.
            RaiseEvent ValueChanged("ResultDatSavePath", value)
        End Set
    End Property


    Private _userName As String
    ''' <summary>
    ''' ユーザー名
    ''' </summary>
    Public Property UserName As String
        Get
            Return _userName
        End Get
        Set(value As String)
            _userName = value
            RaiseEvent ValueChanged("UserName", value)
        End Set
    End Property

    Private _lastUpdateVersion As String
    ''' <summary>
    ''' 最終プログラムバージョン
    ''' </summary>
    Public Property LastUpdateVersion As String
        Get
            Return _lastUpdateVersion
        End Get
        Set(value As String)
            _lastUpdateVersion = value
            RaiseEvent ValueChanged("LastUpdateVersion", value)
        End Set
    End Property

    ''' <summary>
    ''' サムネイルサイズ モード（番号の位置を保存する）
    ''' </summary>
    Public Enum ThumbnailNumberModes
        Large = 1
        Small = 2
    End Enum
    ''' <summary>
    ''' Unlike the string properties, this property and SettingsButton_Visible raise no
    ''' ValueChanged.
    ''' </summary>
    Public Property ThumbnailNumberMode As ThumbnailNumberModes = ThumbnailNumberModes.Small

    Private _testParts As List(Of TestPart)
    Public ReadOnly Property TestParts As List(Of TestPart)
        Get
            Return _testParts
        End Get
    End Property

    Public Sub SetTestPartSettings(settings As String)

        Using sr = New StringReader(settings)
            Dim serializer = New XmlSerializer(GetType(List(Of TestPart)))
            ' Each call replaces the whole list; if Deserialize throws on malformed XML, the
            ' assignment is skipped and the previous list stays.
            _testParts = DirectCast(serializer.Deserialize(sr), List(Of TestPart))
        End Using
    End Sub

    Public Event ValueChanged(key As String, value As String)

End Class


Namespace PartSettings

    <Serializable()>
    Public Class TestPart
        Public PartNumber As Integer
        Public Caption As String
        ''' <summary>
        ''' Tests starts as an empty list, so a part with no Test elements still has a list that is
        ''' not Nothing.
        ''' </summary>
        Public Tests As New List(Of Test)
    End Class
    <Serializable()>
    Public Class Test
        Public Id As Integer
    End Class
End Namespace
