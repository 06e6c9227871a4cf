' Stands in for an update program downloaded from the support site (which can't be had): it
' "installs" its version by writing it to the Version file of the program folder it is given,
' where the program reads its installed version (FileUtility.GetCurrentVersion).
Imports System
Imports System.IO
Imports System.Reflection

Module Program

    Function Main(args As String()) As Integer
        If args.Length < 1 OrElse Not Directory.Exists(args(0)) Then
            Console.Error.WriteLine("usage: UpdateProgram.exe <program folder>")
            Return 1
        End If
        Dim version As String = Assembly.GetExecutingAssembly().GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion
        File.WriteAllText(Path.Combine(args(0), "Version"), version)
        Return 0
    End Function

End Module
