' Stand-in for the older calibration program that the legacy-sensor path unpacks and starts.
' It is not that program: it only shows that it runs, from where, and whether Tarirovka.pts
' lies beside it.
Module Tarirovka
    Sub Main()
        Dim folder As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
        Dim found As Boolean = IO.File.Exists(IO.Path.Combine(folder, "Tarirovka.pts"))
        Dim text As String = "Заглушка старой программы градуировки запущена из " & folder & vbNewLine &
            "Tarirovka.pts " & If(found, "найден", "не найден")
        Console.OutputEncoding = System.Text.Encoding.UTF8
        Console.WriteLine(text)
        MsgBox(text, MsgBoxStyle.Information, "Tarirovka")
    End Sub
End Module
