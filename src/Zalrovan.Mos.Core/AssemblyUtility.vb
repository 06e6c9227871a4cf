Option Strict On
Option Explicit On
Imports System.Reflection

''' <summary>
''' 実行中のプログラム (コースごとの exe) のアセンブリとリソースから値を取得します。
''' 値はプログラム側の My.Resources にあるため、1 つの Core で 3 つのプログラムを扱えます。
''' </summary>
Public Class AssemblyUtility

    ''' <summary>
    ''' Cached program assembly. The getter fills it lazily, and the setter can point resource and
    ''' class lookups at another assembly. Setting it back to Nothing makes the next read fall back
    ''' to the entry assembly again.
    ''' </summary>
    Private Shared _programAssembly As Assembly

    ''' <summary>
    ''' リソースを読むプログラムのアセンブリです。既定は実行中の exe です。
    ''' </summary>
    Public Shared Property ProgramAssembly As Assembly
        Get
            ' If GetEntryAssembly itself returns Nothing, the field stays Nothing, so each later
            ' read calls it again.
            If _programAssembly Is Nothing Then
                _programAssembly = Assembly.GetEntryAssembly()
            End If
            Return _programAssembly
        End Get
        Set(value As Assembly)
            _programAssembly = value
        End Set
    End Property

    ''' <summary>
    ''' Lets each Optional assembly parameter default to ProgramAssembly when the caller passes
    ''' nothing.
    ''' </summary>
    Private Shared Function GetAssembly(assembly As Assembly) As Assembly
        If assembly Is Nothing Then
            Return ProgramAssembly
        End If
        Return assembly
    End Function

    ''' <summary>
    ''' プログラムの My.Resources.Resources にある名前のプロパティの値を取得します。
    ''' </summary>
    Private Shared Function GetResourceValue(name As String, Optional assembly As Assembly = Nothing) As Object
        Dim target As Assembly = GetAssembly(assembly)
        ' Relies on the root namespace equalling the assembly name. For example, an assembly named
        ' X is searched for the type X.My.Resources.Resources. If that type or the property is
        ' missing, GetType or GetProperty returns Nothing and the next member access throws a
        ' NullReferenceException.
        Dim resourcesType As Type = target.GetType(GetNamespace(target) & ".My.Resources.Resources")
        ' NonPublic is included because the properties that VB generates for My.Resources are
        ' Friend, so a Public-only search would not find them.
        Dim resourceProperty As PropertyInfo = resourcesType.GetProperty(name, BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
        ' Resource properties are Shared, so there is no target instance and no index arguments.
        Return resourceProperty.GetValue(Nothing, Nothing)
    End Function

    ''' <summary>
    ''' プログラムのルート名前空間を取得します (アセンブリ名と同じです)。データファイル名に使われます。
    ''' </summary>
    Public Shared Function GetNamespace(Optional assembly As Assembly = Nothing) As String
        ' GetName().Name is the simple assembly name, without version or culture.
        Return GetAssembly(assembly).GetName().Name
    End Function

    ''' <summary>
    ''' 採点クラスのインスタンスを、プログラムのアセンブリからクラス名で作成します。
    ''' </summary>
    Public Shared Function GetVerifier(className As String) As AbstractVerifier
        Dim target As Assembly = ProgramAssembly
        ' throwOnError is True, so a missing verifier class raises TypeLoadException. The class
        ' needs a parameterless constructor, and the CType throws if the class does not derive
        ' from AbstractVerifier.
        Dim verifierType As Type = target.GetType(GetNamespace(target) & "." & className, True)
        Return CType(Activator.CreateInstance(verifierType), AbstractVerifier)
    End Function

    ''' <summary>
    ''' 設定クラスまたは起動クラスのインスタンスを、プログラムのアセンブリからクラス名で作成します。ないときは Nothing です。
    ''' </summary>
    Public Shared Function GetWorker(Of T As Class)(className As String) As T
        Dim target As Assembly = ProgramAssembly
        ' Unlike GetVerifier, a missing class is not an error here: GetType returns Nothing and
        ' the caller receives Nothing.
        Dim workerType As Type = target.GetType(GetNamespace(target) & "." & className, False)
        If workerType Is Nothing Then
            Return Nothing
        End If
        ' The cast to T throws if the found class is not a T, so only a missing class yields
        ' Nothing.
        Return CType(Activator.CreateInstance(workerType), T)
    End Function

    ''' <summary>
    ''' プログラムのリソース文字列を取得します。
    ''' </summary>
    Public Shared Function GetResourceText(name As ResourceNames) As String
        ' The enum member's name is used as the property name, so each member must be spelled
        ' exactly like a property in the program's Resources.
        Return CStr(GetResourceValue(name.ToString()))
    End Function

    ''' <summary>
    ''' プログラムのリソース画像を取得します。
    ''' </summary>
    Public Shared Function GetResourceBitmap(name As ResourcePropertyName) As Image
        Return CType(GetResourceValue(name.ToString()), Image)
    End Function

    ''' <summary>
    ''' プログラムのアイコン (MosIcon) を取得します。
    ''' </summary>
    Public Shared Function GetResourceMosIcon(Optional assembly As Assembly = Nothing) As Icon
        Return CType(GetResourceValue("MosIcon", assembly), Icon)
    End Function

    ''' <summary>
    ''' プログラムの製品名を取得します。メッセージボックスのタイトルに使われます。
    ''' </summary>
    Public Shared Function GetApplicationName(Optional assembly As Assembly = Nothing) As String
        ' Reads the AssemblyProduct attribute. When it is absent, the fallback passes the same,
        ' possibly Nothing, assembly argument, so both branches resolve the same assembly.
        Dim product As AssemblyProductAttribute = GetAssembly(assembly).GetCustomAttribute(Of AssemblyProductAttribute)()
        If product Is Nothing Then
            Return GetNamespace(assembly)
        End If
        Return product.Product
    End Function

    ''' <summary>
    ''' フォームのタイトルを取得します。デザイナーの仮のタイトル (フォーム名のままのもの) とメニュー画面は製品名だけにします。
    ''' </summary>
    Public Shared Function GetFormText(form As Form) As String
        ' Example: a form whose Text is still the designer default "ResultForm" ends with "Form"
        ' and shows just the product name. A Text of "採点結果" gives "<product> - 採点結果".
        If form.Name = "MenuForm" OrElse String.IsNullOrEmpty(form.Text) OrElse form.Text.EndsWith("Form") Then
            Return GetApplicationName()
        End If
        Return String.Format("{0} - {1}", GetApplicationName(), form.Text)
    End Function

    ''' <summary>
    ''' コース名 (例: Excel 2013) を取得します。
    ''' </summary>
    Public Shared Function GetCourseName() As String
        Return CStr(GetResourceValue("CourseName"))
    End Function

    ''' <summary>
    ''' コースのアプリケーションで扱うファイルの拡張子を取得します (カンマ区切り)。
    ''' </summary>
    Public Shared Function GetCourseApplicationExtension() As String
        Return CStr(GetResourceValue("CourseApplicationExtension"))
    End Function

    ''' <summary>
    ''' 動画ファイル名の書式 ({0} 分類, {1} 問題番号) を取得します。動画がないコースでは "not supported" です。
    ''' </summary>
    Public Shared Function GetMovieFileNameFormat() As String
        Return CStr(GetResourceValue("MovieFileNameFormat"))
    End Function

    ''' <summary>
    ''' 基本色を取得します。
    ''' </summary>
    Public Shared Function GetBaseColor(Optional assembly As Assembly = Nothing) As Color
        ' The resource must be text that ColorTranslator.FromHtml accepts, such as "#RRGGBB" or a
        ' named color.
        Return ColorTranslator.FromHtml(CStr(GetResourceValue("BaseColor", assembly)))
    End Function

    ''' <summary>
    ''' 補助色を取得します。
    ''' </summary>
    Public Shared Function GetBaseSubColor() As Color
        Return ColorTranslator.FromHtml(CStr(GetResourceValue("BaseSubColor")))
    End Function

    ''' <summary>
    ''' 白に近い補助色 (一覧の交互の行) を取得します。
    ''' </summary>
    Public Shared Function GetBaseSubColorForWhiteLight() As Color
        Return ColorTranslator.FromHtml(CStr(GetResourceValue("BaseSubColorForWhiteLight")))
    End Function

    ''' <summary>
    ''' 満点を取得します。
    ''' </summary>
    Public Shared Function GetFullPoint() As Integer
        ' CInt accepts either a numeric resource or numeric text such as "100", which becomes 100.
        Return CInt(GetResourceValue("FullPoint"))
    End Function

    ''' <summary>
    ''' 合格点を取得します。
    ''' </summary>
    Public Shared Function GetSuccessPoint() As Integer
        Return CInt(GetResourceValue("SuccessPoint"))
    End Function

End Class
