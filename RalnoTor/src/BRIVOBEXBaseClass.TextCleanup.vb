Option Explicit On
Option Strict Off

Imports System.Text.RegularExpressions
Imports System.Text
Imports System.IO
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Security.Cryptography
Imports System.Security
Imports Microsoft.Win32
Imports System.Diagnostics
Imports System.Net.Mail
Imports System.Web
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports LumiSoft.Net.Mime
Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports RalnoTor.TypeEnums
Imports System.Management

Partial Public Class BRIVOBEXBaseClass
    Implements System.ICloneable
#Region "Public Functions"
    Public Shared Function StripHTML(ByVal source As String, ByRef outError As String) As String
        Try
            Dim result As String = ""
            'Usiamo System.Text.RegularExpressions e facciamo delle sostituzioni
            result = source.Replace(vbCr, " ")
            result = result.Replace(vbLf, " ")
            result = result.Replace(vbTab, String.Empty)
            result = Regex.Replace(result, "( )+", " ")

            ' head, script and style tags are normalised before the catch-all tag removal, which
            ' must come after. Otherwise only the tags would go and their contents would stay in
            ' the text.
            result = Regex.Replace(result, "<( )*head([^>])*>", "<head>", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(<( )*(/)( )*head( )*>)", "</head>", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(<head>).*(</head>)", String.Empty, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "<( )*script([^>])*>", "<script>", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(<( )*(/)( )*script( )*>)", "</script>", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(<script>).*?(</script>)", String.Empty, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "<( )*style([^>])*>", "<style>", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(<( )*(/)( )*style( )*>)", "</style>", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(<style>).*?(</style>)", String.Empty, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "<( )*td([^>])*>", vbTab, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "<( )*br( )*>", vbCr, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "<( )*li( )*>", vbCr, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "<( )*div([^>])*>", vbCr & vbCr, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "<( )*tr([^>])*>", vbCr & vbCr, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "<( )*p([^>])*>", vbCr & vbCr, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "<[^>]*>", String.Empty, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "&nbsp;", " ", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "&bull;", " * ", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "&lsaquo;", "<", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "&rsaquo;", ">", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "&trade;", "(tm)", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "&frasl;", "/", RegexOptions.IgnoreCase)
            ' Entities like this are decoded only after all tags are stripped, so a decoded "<" or
            ' ">" is never taken for a tag.
            result = Regex.Replace(result, "&lt;", "<", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "&gt;", ">", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "&copy;", "(c)", RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "&reg;", "(r)", RegexOptions.IgnoreCase)
            ' This must run after the specific entities above. It drops any other entity of 2 to 6
            ' characters between "&" and ";", so "&amp;" vanishes entirely.
            result = Regex.Replace(result, "&(.{2,6});", String.Empty, RegexOptions.IgnoreCase)
            result = result.Replace(vbLf, vbCr)
            result = Regex.Replace(result, "(\r)( )+(\r)", vbCr & vbCr, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(\t)( )+(\t)", vbTab & vbTab, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(\t)( )+(\r)", vbTab & vbCr, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(\r)( )+(\t)", vbCr & vbTab, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(\r)(\t)+(\r)", vbCr & vbCr, RegexOptions.IgnoreCase)
            result = Regex.Replace(result, "(\r)(\t)+", vbCr & vbTab, RegexOptions.IgnoreCase)

            'Rimuove TAB multipli
            Dim lastResult As String = vbCr & vbCr & vbCr
            Dim tabLastResult As String = vbTab & vbTab & vbTab & vbTab & vbTab
            ' Each pass widens the search pattern by one marker and shrinks matching runs back to
            ' the allowed length. The loop bound is computed once from the length at loop start.
            ' For example, five markers become four in pass 0, and those four become two in pass
            ' 1.
            For i As Integer = 0 To result.Length - 1
                result = result.Replace(lastResult, vbCr & vbCr)
                result = result.Replace(tabLastResult, vbTab & vbTab & vbTab & vbTab)
                lastResult += vbCr
                tabLastResult += vbTab
            Next

            Return result
        Catch ex As Exception
            outError = ex.Message
            Return source
        End Try
    End Function

    ''' <summary>
    ''' Converte un file MSG di Outlook in un file EML leggibile da altre applicazioni e restituisce il percorso al file EML appena creato.
    ''' </summary>
    ''' <param name="inMSGPath">PErcorso al MSG da convertire.</param>
    ''' <param name="inEMLOutputFolder">Cartelle di output in cui verranno salvati i file EMl generati.</param>
    ''' <param name="inKeepOriginalMSG">TRUE se il documento originale MSG deve essere mantenuto, FALSE se è da cancellare.</param>
    ''' <returns>Resituisce il percorso al file EML appena creato</returns>
    Public Shared Function ConvertMSGtoEML(ByVal inMSGPath As String, ByRef outErrorMsg As String, Optional ByVal inEMLOutputFolder As String = "", Optional ByVal inKeepOriginalMSG As Boolean = True) As String
        outErrorMsg = ""
        Dim outFileName As String = ""
        Dim tmpAttPath As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EMLConvertTempFiles\")
        System.IO.Directory.CreateDirectory(tmpAttPath)
        If inEMLOutputFolder = "" Then
            inEMLOutputFolder = System.IO.Path.GetDirectoryName(inMSGPath)
        End If

        ' Create a new instance of the Application class.
        Dim MyMSG As Outlook.MailItem = New Outlook.Application().CreateItemFromTemplate(inMSGPath)

        Dim emlMime As Mime
        Dim mainPart As MimeEntity
        Try
            emlMime = New Mime()
            mainPart = emlMime.MainEntity
            If MyMSG.EntryID IsNot Nothing Then mainPart.MessageID = MyMSG.EntryID
            mainPart.From = New AddressList()
            mainPart.From.Add(New MailboxAddress(MyMSG.SenderName, MyMSG.SenderEmailAddress))
            mainPart.To = New AddressList()
            ' Recipients is walked three times, once per type. Each address lands in exactly one
            ' of To, Cc or Bcc.
            For Each MyRecipient As Outlook.Recipient In MyMSG.Recipients
                If MyRecipient.Type = Outlook.OlMailRecipientType.olTo Then
                    mainPart.To.Add(New MailboxAddress(MyRecipient.Name, MyRecipient.Address))
                End If
            Next
            mainPart.Cc = New AddressList()
            For Each MyRecipient As Outlook.Recipient In MyMSG.Recipients
                If MyRecipient.Type = Outlook.OlMailRecipientType.olCC Then
                    mainPart.Cc.Add(New MailboxAddress(MyRecipient.Name, MyRecipient.Address))
                End If
            Next
            mainPart.Bcc = New AddressList()
            For Each MyRecipient As Outlook.Recipient In MyMSG.Recipients
                If MyRecipient.Type = Outlook.OlMailRecipientType.olBCC Then
                    mainPart.Bcc.Add(New MailboxAddress(MyRecipient.Name, MyRecipient.Address))
                End If
            Next
            mainPart.Subject = MyMSG.Subject
            mainPart.Date = MyMSG.SentOn

            ' Text/html part.
            mainPart.ContentType = MediaType_enum.Multipart_mixed

            Dim htmlPart As MimeEntity = mainPart.ChildEntities.Add()
            htmlPart.ContentType = MediaType_enum.Text_html
            htmlPart.ContentDisposition = ContentDisposition_enum.Inline
            htmlPart.ContentTransferEncoding = ContentTransferEncoding_enum.QuotedPrintable
            htmlPart.DataText = MyMSG.HTMLBody

            For Each MyAttachment As Outlook.Attachment In MyMSG.Attachments
                ' Work with the Attachment object.
                Dim tmpAttPathAndName As String = tmpAttPath & System.IO.Path.GetFileNameWithoutExtension(inMSGPath) & "_" & MyAttachment.FileName
                MyAttachment.SaveAsFile(tmpAttPathAndName)

                Dim imagePart As MimeEntity = mainPart.ChildEntities.Add()
                ' Both sides are uppercased, so the match ignores case. An attachment counts as
                ' inline only when the body holds this exact prefix, with SRC directly after IMG
                ' and a double quote.
                Dim inlineImg As String = "<IMG SRC=""CID:" & MyAttachment.FileName.ToUpper
                If MyMSG.HTMLBody.ToUpper.Contains(inlineImg) Then
                    imagePart.ContentDisposition = ContentDisposition_enum.Inline
                    imagePart.ContentType = MediaType_enum.Image
                Else
                    imagePart.ContentDisposition = ContentDisposition_enum.Attachment
                    imagePart.ContentType = MediaType_enum.Application_octet_stream
                End If
                imagePart.ContentTransferEncoding = ContentTransferEncoding_enum.Base64
                imagePart.ContentDisposition_FileName = MyAttachment.FileName
                imagePart.DataFromFile(tmpAttPathAndName)
            Next

            mainPart = Nothing
            ' The backslash is added only when the folder lacks one. An empty folder was already
            ' replaced by the MSG's own directory above.
            outFileName = inEMLOutputFolder & IIf(inEMLOutputFolder.EndsWith("\"), "", "\") & System.IO.Path.GetFileNameWithoutExtension(inMSGPath) & ".eml"
            Dim tmpFileName As String = tmpAttPath & System.IO.Path.GetFileNameWithoutExtension(inMSGPath) & ".eml"
            emlMime.ToFile(tmpFileName)

            ' The item is closed and discarded before the original MSG is deleted further down.
            MyMSG.Close(Outlook.OlInspectorClose.olDiscard)
            MyMSG = Nothing

            ' When the output folder is the temp folder itself, the file is already in place and
            ' is not moved.
            If outFileName <> tmpFileName Then
                ' MoveFile is called without overwrite, so it throws if an EML with the same name
                ' already exists in the output folder. The error then ends up in outErrorMsg.
                My.Computer.FileSystem.MoveFile(tmpFileName, outFileName)
            End If
            System.Windows.Forms.Application.DoEvents()

            If inKeepOriginalMSG = False Then
                My.Computer.FileSystem.DeleteFile(inMSGPath)
            End If
            ' This deletes every file in the temp folder, not just the ones this call created. It
            ' also removes files left there by another conversion running at the same time.
            For Each FilePathAndName As String In My.Computer.FileSystem.GetFiles(tmpAttPath)
                My.Computer.FileSystem.DeleteFile(FilePathAndName)
            Next
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            outErrorMsg = ex.Message
            For Each FilePathAndName As String In My.Computer.FileSystem.GetFiles(tmpAttPath)
                My.Computer.FileSystem.DeleteFile(FilePathAndName)
            Next
        End Try

        Return outFileName

    End Function

    ''' <summary>
    ''' Rimuove dalla stringa di input i caratteri non validi per una cartella o un nome di file del file system.
    ''' </summary>
    ''' <param name="inString">Stringa di input da analizzare e ripulire.</param>
    ''' <param name="inReplaceWith">Carattere o presringa di sostituzione dei caratteri non validi (decreata, verranno direttamente rimossi).</param>
    ''' <param name="inStringIsPath">TRUE (default=FALSE) se la stringa di input rappresenta un Percorso del firle system. In caso di percorso, i carratteri "\" e ":" non vengono rimossi o sostituiti perchè validi.</param>
    Public Shared Sub RemoveIllegalFolderFileChars(ByRef inString As String, Optional ByVal inReplaceWith As String = "", Optional ByVal inStringIsPath As Boolean = False, Optional ByVal inUnAccent As Boolean = False)
        'Se la stringa è NULL diventa string vuota per riullire gia para quieste operazioni poi successive e il reise della funzione.
        inString = NVL(inString, "")

        'Esegue l'eventuale rimozione delle accentate.
        If (inUnAccent) Then
            inString = UnAccent(inString)
        End If

        'Se la stringa non è un perscorso, rimuove i carators Due Punti e Backslash perchè non validi come nome di cartella o file.
        If (Not inStringIsPath) Then
            inString = inString.Replace(":", inReplaceWith)
            inString = inString.Replace("\", inReplaceWith)
        End If
        ' The slash is always replaced, even in path mode. Only backslash and colon survive there.
        ' For example, "a:b/c" with "_" gives "a_b_c", and in path mode "a:b_c".
        inString = inString.Replace("/", inReplaceWith)

        inString = inString.Replace("*", inReplaceWith)
        inString = inString.Replace("?", inReplaceWith)
        inString = inString.Replace("""", inReplaceWith)
        inString = inString.Replace("<", inReplaceWith)
        inString = inString.Replace(">", inReplaceWith)
        inString = inString.Replace("|", inReplaceWith)

        'Remove any invalid characters in path
        'INVALID CHARS:  < > : " / \ | ? *
        For Each c As Char In System.IO.Path.GetInvalidPathChars()
            If c = "\" Or c = ":" Then
                If Not inStringIsPath Then
                    inString = inString.Replace(c, inReplaceWith)
                End If
            Else
                inString = inString.Replace(c, inReplaceWith)
            End If
        Next

        'Rimuove Backslah e Due Punti da filename valido normalmente presenti in URL di siti o email senza percorso che contneuno ad esempio "@mail.domain.com" o "www.sito.it"
        ', che possono essere validi in quel caso e vanno mantenuti
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            ' GetInvalidFileNameChars contains backslash and colon, so without this exception path
            ' mode would lose its separators and drive letter.
            If c = "\" Or c = ":" Then
                If Not inStringIsPath Then
                    inString = inString.Replace(c, inReplaceWith)
                End If
            Else
                inString = inString.Replace(c, inReplaceWith)
            End If
        Next

    End Sub

    ''' <summary>
    '''Rimuove dalla stringa di input i caratteri non validi per un URL.
    ''' </summary>
    ''' <param name="inString">Stringa di input da analizzare e ripulire.</param>
    ''' <param name="inReplaceWith">Carattere o presringa di sostituzione dei caratteri non validi (decreata, verranno direttamente rimossi).</param> 
    ''' <param name="inStringIsURL">TRUE (default=FALSE) se la stringa di input è un URL. In caso di URL, il carattere "/" non viene rimosso o sostituito perchè validi.</param>
    Public Shared Sub RemoveIllegalURLChars(ByRef inString As String, Optional ByVal inReplaceWith As String = "", Optional ByVal inStringIsURL As Boolean = False, Optional ByVal inRemoveAmpersand As Boolean = True, Optional ByVal inUnAccent As Boolean = False)
        'Se la stringa è NULL diventa string vuota per riullire gia para quieste operazioni poi successive e il reise della funzione.
        inString = NVL(inString, "")

        'Esegue l'eventuale rimozione delle accentate.
        If (inUnAccent) Then
            inString = UnAccent(inString)
        End If

        ' Backslashes are turned into slashes first, so in URL mode they survive as "/", and
        ' otherwise they are removed with the slashes. For example, "a\b?c" in URL mode with ""
        ' gives "a/bc".
        inString = inString.Replace("\", "/")

        'In Url la & può servire per separare paramtreri argomeni/valori quindi se non specificato non verrà rimossa.
        If (Not inStringIsURL) Then
            inString = inString.Replace("/", inReplaceWith)
        End If
        If (inRemoveAmpersand) Then
            inString = inString.Replace("&", inReplaceWith)
        End If

        inString = inString.Replace("#", inReplaceWith)
        inString = inString.Replace("%", inReplaceWith)
        inString = inString.Replace("*", inReplaceWith)
        inString = inString.Replace(":", inReplaceWith)
        inString = inString.Replace("""", inReplaceWith)
        inString = inString.Replace("<", inReplaceWith)
        inString = inString.Replace(">", inReplaceWith)
        inString = inString.Replace("?", inReplaceWith)
        inString = inString.Replace("|", inReplaceWith)
        inString = inString.Replace("{", inReplaceWith)
        inString = inString.Replace("}", inReplaceWith)

        'Remove any invalid characters in path
        'INVALID CHARS:  < > : " / \ | ? *
        For Each c As Char In System.IO.Path.GetInvalidPathChars()
            If c = "/" Then
                If Not inStringIsURL Then
                    inString = inString.Replace(c, inReplaceWith)
                End If
            Else
                inString = inString.Replace(c, inReplaceWith)
            End If
        Next

        'Rimuove SLash da filename valido normalmente presenti in URL di siti o email senza percorso che contneuno ad esempio "@mail.domain.com" o "www.sito.it"
        ', che possono essere validi in quel caso e vanno mantenuti
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            If c = "/" Then
                If Not inStringIsURL Then
                    inString = inString.Replace(c, inReplaceWith)
                End If
            Else
                inString = inString.Replace(c, inReplaceWith)
            End If
        Next
    End Sub

    Public Shared Function RemoveEmptyLines(ByVal inString As String) As String
        ' A line matches only if it has at least one whitespace character and nothing else. The
        ' line breaks after it are removed with it. A null input makes Regex.Replace throw.
        inString = Regex.Replace(inString, "^\s+$[\r\n]*", "",
                            RegexOptions.Multiline)
        Return inString
    End Function

    Public Shared Function getMacAddress() As String
        Dim physicalAddress As String = String.Empty
        Dim MC As New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim MOC As ManagementObjectCollection = MC.GetInstances()

        For Each MO As ManagementObject In MOC
            ' This returns the first IP-enabled adapter in the order WMI returns them. The result
            ' is an empty string when there is none.
            If physicalAddress = String.Empty And CBool(MO.Properties("IPEnabled").Value) Then
                physicalAddress = MO.Properties("MacAddress").Value.ToString
            End If
        Next

        Return physicalAddress
    End Function

    Public Shared Function getCPU_ID() As String
        Dim sCPU_ID As String = String.Empty
        Dim MC As New ManagementClass("Win32_Processor")
        Dim MOC As ManagementObjectCollection = MC.GetInstances()

        For Each MO As ManagementObject In MOC
            If sCPU_ID = String.Empty Then
                ' The first processor's value wins. If ProcessorId is null, ToString throws and
                ' the exception reaches the caller.
                sCPU_ID = MO.Properties("ProcessorId").Value.ToString
            End If
        Next

        Return sCPU_ID
    End Function

    Public Shared Function ParseBoolean(ByVal inValue As Object, Optional ByVal inValueIfError As Boolean = False) As Boolean
        Dim result As Boolean = inValueIfError
        Try
            ' The value is trimmed and uppercased, so " yes " and "Yes" both match "YES".
            Dim tmpValue As String = NVL(inValue, "").ToString.ToUpper.Trim
            Select Case tmpValue
                Case "TRUE"
                    result = True
                Case "FALSE"
                    result = False
                Case "1"
                    result = True
                Case "0"
                    result = False
                Case "T"
                    result = True
                Case "F"
                    result = False
                Case ".T."
                    result = True
                Case ".F."
                    result = False
                Case "YES"
                    result = True
                Case "NO"
                    result = False
                Case "Y"
                    result = True
                Case "N"
                    result = False
                ' Some words, such as OK, SI, OUI and YA, map only to True and have no False
                ' counterpart here.
                Case "OK"
                    result = True
                Case "VERU"
                    result = True
                Case "FALZ"
                    result = False
                Case "IVA"
                    result = True
                Case "LE"
                    result = False
                Case "SI"
                    result = True
                Case "OUI"
                    result = True
                Case "YA"
                    result = True
                Case "NEIN"
                    result = False
                ' Any value not listed, including one that is empty after trimming, returns
                ' inValueIfError. So does any exception.
                Case Else
                    result = inValueIfError
            End Select
        Catch ex As Exception
            result = inValueIfError
        End Try
        Return result
    End Function


#End Region

End Class
