''' <summary>
''' 程序日志：写入程序目录下 Log\yyyyMMdd.log 及调试输出
''' </summary>
Public Module AppLog
    Public Sub WriteFatalLog(msg As String)
        AddLog("[Fatal] " & msg)
    End Sub

    Public Sub AddLog(msg As String)
        ' The timestamp is precise to milliseconds, and the file name comes from the current date,
        ' so each calendar day gets its own file.
        Dim line As String = $"{Now:yyyy-MM-dd HH:mm:ss.fff} {msg}"
        Debug.WriteLine(line)
        Dim dir As String = IO.Path.Combine(Application.StartupPath, "Log")
        ' CreateDirectory does nothing when the folder already exists, so every call can make sure
        ' it exists before appending.
        IO.Directory.CreateDirectory(dir)
        IO.File.AppendAllText(IO.Path.Combine(dir, $"{Now:yyyyMMdd}.log"), line & vbCrLf)
    End Sub
End Module
