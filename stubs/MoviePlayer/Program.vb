' Stands in for the explanation-movie player (mos_player2015.exe), a separate program that can't be
' had here. MovieUtility.PlayMovie starts it with the movie file as its only argument, unquoted, and
' waits until it ends. It plays the movie by reading the file through, and records what it played
' (the file and the bytes read) as one line of mos_player2015.log beside itself.
Imports System
Imports System.IO
Imports System.Reflection

Module Program

    Function Main(args As String()) As Integer
        ' The path is passed unquoted, so a path with spaces arrives split into several arguments.
        Dim movie As New FileInfo(String.Join(" ", args))
        If args.Length = 0 OrElse Not movie.Exists Then
            Console.Error.WriteLine("usage: mos_player2015.exe <movie file>")
            Return 1
        End If

        Dim played As Long = 0
        Using stream As FileStream = movie.OpenRead()
            Dim buffer(65535) As Byte
            Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
            While count > 0
                played += count
                count = stream.Read(buffer, 0, buffer.Length)
            End While
        End Using

        Dim log As String = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "mos_player2015.log")
        File.AppendAllText(log, String.Format("{0}{1}{2}{3}", movie.FullName, ControlChars.Tab, played, Environment.NewLine))
        Return 0
    End Function

End Module
