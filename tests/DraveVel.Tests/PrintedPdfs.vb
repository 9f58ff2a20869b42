Imports System.IO

''' <summary>
''' What the printer printed: the default printer is CUPS-PDF (set up by test.sh), which writes each
''' print job as a PDF file into ~/PDF; pdftotext reads its text back, each page ending in a form feed.
''' </summary>
Public Module PrintedPdfs
    Private ReadOnly Folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    ''' <summary>Runs the action and gives the text of the first new PDF that accept takes (30 s at most).</summary>
    Public Function PrintedText(ByVal action As Action, ByVal accept As Func(Of String, Boolean)) As String
        Dim before As New HashSet(Of String)(Pdfs())
        action()
        Dim until As Date = Now.AddSeconds(30)
        Do
            For Each pdf As String In Pdfs().Where(Function(f) Not before.Contains(f))
                Dim text As String = PdfText(pdf)
                If text IsNot Nothing AndAlso accept(text) Then Return text
            Next
            Threading.Thread.Sleep(250)
        Loop While Now < until
        Throw New TimeoutException("No such print job came out in " & Folder & ".")
    End Function

    Public Function PageCount(ByVal text As String) As Integer
        Return text.Count(Function(c) c = vbFormFeed)
    End Function

    Private Function Pdfs() As String()
        Return If(Directory.Exists(Folder), Directory.GetFiles(Folder, "*.pdf"), New String() {})
    End Function

    ' Nothing while the printer is still writing the file.
    Private Function PdfText(ByVal pdf As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return If(p.ExitCode = 0 AndAlso text.Contains(vbFormFeed), text, Nothing)
        End Using
    End Function
End Module
