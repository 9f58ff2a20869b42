' Wraps Outlook automation for composing and sending one mail item and for reading mail into
' DataTables, either from the default inbox or from a folder inside a PST file. The constructor
' gets an Outlook application through GetOutlookApp and creates a single mail item. The properties
' read and write that item, and SendEMail shows or sends it. When Outlook raises the item's Send
' event, the handler records the item's details in private fields and re-raises Email_Send to
' callers. GetInbox and GetEmailsFromPST each build a table with one row per item whose message
' class is exactly IPM.Note.
Imports RalnoTor

Public Class BRIVOBEXOutlookAutomation

#Region "Initialise Outlook Application"
    ''' <summary>
    ''' Both objects are declared WithEvents so that objEmail_Send can handle the mail item's Send
    ''' event.
    ''' </summary>
    Public WithEvents objOutlook As Microsoft.Office.Interop.Outlook.Application
    Public WithEvents objEmail As Microsoft.Office.Interop.Outlook.MailItem
    ''' <summary>
    ''' Stays False until the Send handler runs, and nothing in this class sets it back.
    ''' </summary>
    Private MailSent As Boolean = False
    Private MailSentBy As String = ""
    Private MailSentTo As String = ""
    Private MailSentSubject As String = ""
    Private MailSentBody As String = ""
    ''' <summary>
    ''' Set in the Send handler from the mail item's Attachments collection, and Nothing until then.
    ''' </summary>
    Private MailSentAttachments As Microsoft.Office.Interop.Outlook.Attachments = Nothing

    ''' <summary>
    ''' Cancel is passed ByRef from Outlook's Send event, so a listener that sets it to True cancels
    ''' the send.
    ''' </summary>
    Public Event Email_Send(ByRef Cancel As Boolean)

    Sub New()
        ' Reuses a running Outlook instance if one exists, otherwise starts one.
        objOutlook = CType(BRIVOBEXOutlookAutomation.GetOutlookApp(), Microsoft.Office.Interop.Outlook.Application)
        ' Every instance owns exactly one mail item, and all the properties and SendEMail act on
        ' it.
        objEmail = CType(objOutlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)
    End Sub
#End Region

#Region "Properties"
    Public Property _Subject() As String
        Get
            Return objEmail.Subject
        End Get
        Set(ByVal value As String)
            objEmail.Subject = value
        End Set
    End Property

    Public Property _To() As String
        Get
            Return objEmail.To
        End Get
        Set(ByVal value As String)
            objEmail.To = value
        End Set
    End Property

    Public Property _Body() As String
        Get
            Return objEmail.Body
        End Get
        Set(ByVal value As String)
            objEmail.Body = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the item's live collection, so attachments are added by calling Add on what this
    ''' returns.
    ''' </summary>
    Public ReadOnly Property _Attachments() As Microsoft.Office.Interop.Outlook.Attachments
        Get
            Return objEmail.Attachments
        End Get
    End Property

    Public ReadOnly Property _MailSent() As Boolean
        Get
            Return MailSent
        End Get
    End Property

    Public ReadOnly Property _MailSentBy() As String
        Get
            Return MailSentBy
        End Get
    End Property

    Public ReadOnly Property _MailSentTo() As String
        Get
            Return MailSentTo
        End Get
    End Property

    Public ReadOnly Property _MailSentSubject() As String
        Get
            Return MailSentSubject
        End Get
    End Property

    Public ReadOnly Property _MailSentBody() As String
        Get
            Return MailSentBody
        End Get
    End Property

    Public ReadOnly Property _MailSentAttachments() As Microsoft.Office.Interop.Outlook.Attachments
        Get
            Return MailSentAttachments
        End Get
    End Property
#End Region

#Region "Send Outlook Email"
    ''' <summary>
    ''' inDisplay is passed to Display as its modal flag. True shows the item modally and leaves
    ''' sending to the user, while False shows it without blocking and then sends it at once.
    ''' </summary>
    Public Sub SendEMail(ByVal inDisplay As Boolean)
        objEmail.Display(inDisplay)
        If inDisplay = False Then
            objEmail.Send()
        End If
    End Sub
#End Region

#Region "Get Inbox"
    Public Function GetInbox() As DataTable
        ' Overwrites the field set in the constructor with the application GetOutlookApp returns
        ' now.
        objOutlook = CType(BRIVOBEXOutlookAutomation.GetOutlookApp(), Microsoft.Office.Interop.Outlook.Application)
        Dim inBoxFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        inBoxFolder = objOutlook.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
        Dim inBoxMsgs As Microsoft.Office.Interop.Outlook.Items = inBoxFolder.Items
        Dim inBoxMsg As Microsoft.Office.Interop.Outlook.MailItem = Nothing

        Dim InboxTable As New DataTable
        InboxTable.Columns.Add("SysRef", GetType(Integer))
        InboxTable.Columns.Add("EntryID", GetType(String))
        InboxTable.Columns.Add("Unread", GetType(Boolean))
        InboxTable.Columns.Add("ReceivedTime", GetType(DateTime))
        InboxTable.Columns.Add("SenderName", GetType(String))
        InboxTable.Columns.Add("To", GetType(String))
        InboxTable.Columns.Add("CC", GetType(String))
        InboxTable.Columns.Add("Subject", GetType(String))
        InboxTable.Columns.Add("BodyHTML", GetType(String))
        InboxTable.Columns.Add("Body", GetType(String))

        Dim PKColumsn(0) As DataColumn
        PKColumsn(0) = InboxTable.Columns("SysRef")
        InboxTable.PrimaryKey = PKColumsn

        ' Outlook collections start at index 1, and the loop stops at 100. With 250 items it reads
        ' indexes 1 to 100, and with 40 items it reads 1 to 40.
        For i As Integer = 1 To CInt(IIf(inBoxMsgs.Count < 100, inBoxMsgs.Count, 100))
            ' The comparison is exact, so any other class string, including longer ones that start
            ' with IPM.Note, is skipped.
            If inBoxMsgs(i).MessageClass = "IPM.Note" Then
                inBoxMsg = inBoxMsgs(i)
                ' Add a row to the datatable
                Dim inBoxRow = InboxTable.NewRow
                ' SysRef is the item's index in the folder collection, so it is unique and fit for
                ' the primary key, but it has gaps where items were skipped.
                inBoxRow("SysRef") = i
                inBoxRow("EntryID") = inBoxMsg.EntryID
                inBoxRow("Unread") = inBoxMsg.UnRead
                inBoxRow("SenderName") = inBoxMsg.SenderName
                inBoxRow("To") = inBoxMsg.To
                inBoxRow("CC") = inBoxMsg.CC
                inBoxRow("Subject") = inBoxMsg.Subject
                inBoxRow("ReceivedTime") = inBoxMsg.ReceivedTime
                inBoxRow("BodyHTML") = inBoxMsg.HTMLBody
                inBoxRow("Body") = inBoxMsg.Body
                InboxTable.Rows.Add(inBoxRow)
            End If
        Next

        ' The sort applies only to DefaultView, while Rows keeps the order in which the rows were
        ' added.
        InboxTable.DefaultView.Sort = "ReceivedTime DESC"

        ' return the data
        Return InboxTable
    End Function
#End Region

#Region "Initialize Outlook Application Object"
    Public Shared Function GetOutlookApp() As Object
        ' Lets a failed GetObject fall through to the Err check instead of throwing.
        On Error Resume Next

        Dim objApp As Object 'Outlook.Application
        ' With no path, GetObject attaches to a running instance and raises an error if none is
        ' running.
        objApp = GetObject(, "Outlook.Application")
        If (Err.Number <> 0) Then
            objApp = CreateObject("Outlook.Application")
        End If

        ' Restores normal error handling. If CreateObject also failed, objApp is returned as
        ' Nothing.
        On Error GoTo 0
        Return objApp
    End Function
#End Region

#Region "Events"
    ''' <summary>
    ''' Copies the item's details first and then re-raises, so listeners see _MailSent as True even
    ''' if they set Cancel.
    ''' </summary>
    Private Sub objEmail_Send(ByRef Cancel As Boolean) Handles objEmail.Send

        MailSentBy = ""
        MailSentTo = ""
        MailSentBy = CType(objOutlook.Session, Microsoft.Office.Interop.Outlook._NameSpace).CurrentUser.Name
        For Each objRecipient As Microsoft.Office.Interop.Outlook.Recipient In objEmail.Recipients
            ' Each name is followed by "; ", and Trim removes only the final space. Recipients A
            ' and B give "A; B;".
            MailSentTo &= objRecipient.Name & "; "
        Next
        MailSentTo = MailSentTo.Trim
        MailSentSubject = objEmail.Subject
        MailSentBody = objEmail.Body
        MailSentAttachments = objEmail.Attachments

        MailSent = True

        RaiseEvent Email_Send(Cancel)

    End Sub
#End Region

#Region "Get Inbox from PST File"
    Public Function GetEmailsFromPST(ByVal inPSTPath As String, ByVal inPSTName As String, Optional ByVal inFolderName As String = "Inbox") As DataTable
        ' This local variable hides the class field, so this method leaves objOutlook on the
        ' instance untouched. Its first value is replaced on the next line.
        Dim objOutlook As Microsoft.Office.Interop.Outlook.Application = New Microsoft.Office.Interop.Outlook.ApplicationClass
        objOutlook = CType(CreateObject("Outlook.Application", ""), Microsoft.Office.Interop.Outlook.Application)

        Const MailItemClass As String = "IPM.Note"
        Dim objOL As Microsoft.Office.Interop.Outlook.NameSpace = objOutlook.GetNamespace("MAPI")

        '// Browse to the pst file to add it to the profile and display it in the folder tree.
        objOL.AddStore(inPSTPath)

        Dim inBoxFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim inBoxFolders As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim inBoxMsgs As Microsoft.Office.Interop.Outlook.Items
        Dim inBoxMsg As Microsoft.Office.Interop.Outlook.MailItem

        inBoxFolder = Nothing

        Try
            ' Looks only at top-level folders whose display name equals inPSTName, and then only
            ' at their direct subfolders named inFolderName.
            For Each inBoxFolders In objOL.Folders
                If inBoxFolders.Name = inPSTName Then
                    For Each subFolder As Microsoft.Office.Interop.Outlook.MAPIFolder In inBoxFolders.Folders
                        If subFolder.Name = inFolderName Then
                            inBoxFolder = subFolder
                            Exit For
                        End If
                    Next
                    ' Leaves after the first store with a matching name, whether or not the
                    ' subfolder was found.
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' Shows the error to the user, then rethrows it with its original stack.
            MsgBox(ex.Message)
            Throw
        End Try

        ' If no store or subfolder matched, inBoxFolder is still Nothing at this point and reading
        ' Items throws.
        inBoxMsgs = inBoxFolder.Items

        Dim inBoxTable As New DataTable
        inBoxTable.Columns.Add("EntryID", GetType(String))
        inBoxTable.Columns.Add("Unread", GetType(Boolean))
        inBoxTable.Columns.Add("ReceivedTime", GetType(DateTime))
        inBoxTable.Columns.Add("SenderName", GetType(String))
        inBoxTable.Columns.Add("To", GetType(String))
        inBoxTable.Columns.Add("CC", GetType(String))
        inBoxTable.Columns.Add("Subject", GetType(String))
        inBoxTable.Columns.Add("BodyHTML", GetType(String))
        inBoxTable.Columns.Add("Body", GetType(String))
        inBoxTable.Columns.Add("Attachments", GetType(Integer))

        ' Unlike GetInbox, every item in the folder is read, and the table has no SysRef column or
        ' primary key.
        For IL As Integer = 1 To inBoxMsgs.Count
            If inBoxMsgs(IL).MessageClass = MailItemClass Then

                inBoxMsg = inBoxMsgs(IL)
                Dim inBoxRow = inBoxTable.NewRow
                ' Add a row to the datatable
                inBoxRow("EntryID") = inBoxMsg.EntryID
                inBoxRow("Unread") = inBoxMsg.UnRead
                inBoxRow("SenderName") = inBoxMsg.SenderName
                inBoxRow("To") = inBoxMsg.To
                inBoxRow("CC") = inBoxMsg.CC
                inBoxRow("Subject") = inBoxMsg.Subject
                inBoxRow("ReceivedTime") = inBoxMsg.ReceivedTime
                inBoxRow("BodyHTML") = inBoxMsg.HTMLBody
                inBoxRow("Body") = inBoxMsg.Body
                ' Stores only the number of attachments, not their content.
                inBoxRow("Attachments") = inBoxMsg.Attachments.Count
                inBoxTable.Rows.Add(inBoxRow)

            End If
        Next

        '// Remove the pst file from the profile and view.
        objOL.RemoveStore(inBoxFolder)
        ' Clears only the local references, not the application object created at the top of the
        ' method.
        objOL = Nothing
        inBoxMsgs = Nothing
        inBoxMsg = Nothing
        Return inBoxTable
    End Function
#End Region

End Class
