Imports System.Runtime.CompilerServices

Namespace Global.Zalrovan.Mos

    ''' <summary>
    ''' 列挙の拡張メソッドです。各コースの Zalrovan.Mos 配下から Imports なしで使えます。
    ''' </summary>
    Public Module EnumerableExtensions

        ''' <summary>
        ''' 要素の位置 (0 から) を返します。なければ -1 です。
        ''' </summary>
        <Extension()>
        Public Function IndexOf(Of T)(ByVal source As IEnumerable(Of T), ByVal item As T) As Integer
            Dim index As Integer = 0
            For Each element As T In source
                If EqualityComparer(Of T).Default.Equals(element, item) Then
                    Return index
                End If
                index += 1
            Next
            Return -1
        End Function

    End Module

    ''' <summary>
    ''' 値の型変換の拡張メソッドです。
    ''' </summary>
    Public Module ConvertibleExtensions

        ''' <summary>
        ''' 値を T 型に変換します (例: UInt32 を Integer に)。
        ''' </summary>
        <Extension()>
        Public Function CastTo(Of T)(ByVal value As IConvertible) As T
            Return CType(Convert.ChangeType(value, GetType(T)), T)
        End Function

    End Module

End Namespace
