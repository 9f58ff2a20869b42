' Supplies the shared window behaviour of a borderless base form, together with a small
' serializable holder for database access objects. It captures the form's client area into
' m_PrintBitmap, which is then saved to a chosen file, saved to a timestamped file to attach to a
' new Outlook mail, or drawn centred by the print page handler. It also runs the Tools drop-down,
' adds and removes "?" tooltip marker labels across nested containers, hides the form to the tray
' using the ActuallyExit flag, and draws a custom header whose buttons follow the header colour.
' The mouse handlers share the drag, mousex and mousey fields to move the window, and WndProc
' answers hit-test messages so the frameless edges can be used to resize it.
#Region "Imports"
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports MessagingToolkit.QRCode.Codec
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports RalnoTor
Imports System.Windows.Forms
#End Region

Partial Public Class BRIVOBEXBaseForm_Material
    Inherits System.Windows.Forms.Form

#Region "Variables"

    Public Delegate Sub ObjectStatusChangedEventHandler(ByVal Mode As ObjectStatus)
    Public Delegate Sub BeforeFormClosingEventHandler(ByVal CloseToTray As Boolean)

    ''' <summary>
    ''' Hit-test results that WndProc returns for WM_NCHITTEST, the message Windows sends to ask
    ''' what part of the window lies under the cursor; returning an edge or corner code makes
    ''' Windows run its own resize there.
    ''' </summary>
    Private Const HTRIGHT As Integer = 11
    Private Const HTTOP As Integer = 12
    Private Const HTTOPLEFT As Integer = 13
    Private Const HTTOPRIGHT As Integer = 14
    Private Const HTBOTTOM As Integer = 15
    Private Const HTBOTTOMRIGHT As Integer = 17
    Private Const WM_NCHITTEST As Integer = &H84
#End Region

#Region "BRIVOBEXScreenshot"

    ''' <summary>
    ''' Replaces m_PrintBitmap with a fresh capture and returns the saved path, or "" when the user
    ''' cancels the dialog, which is why callers test for "". With inSaveTemp False the user picks
    ''' the name and ".jpg" is appended; with True it saves without asking under a screenshots
    ''' folder in the user's documents.
    ''' </summary>
    Public Function BRIVOBEXPrintForm(Optional ByVal inSaveTemp As Boolean = False) As String
        ' The previous capture is disposed here rather than after saving because the print page
        ' handler draws whatever m_PrintBitmap holds, so the latest bitmap has to stay alive after
        ' this returns.
        If m_PrintBitmap IsNot Nothing Then m_PrintBitmap.Dispose()
        m_PrintBitmap = GetFormImage()
        If inSaveTemp = False Then
            Dim PrintSaveDialog As New SaveFileDialog
            If PrintSaveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                m_PrintBitmap.Save(PrintSaveDialog.FileName & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                Return PrintSaveDialog.FileName & ".jpg"
            Else
                Return ""
            End If
        Else
            Dim documentsFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Dim dir As String = "\BRIVOBEXScreenShots\"
            ' The folder is created on first use so the Save below always has a directory to write
            ' into.
            If Not Directory.Exists(documentsFolder & dir) Then
                Directory.CreateDirectory(documentsFolder & dir)
            End If
            Dim ImagePath As String = ""
            Dim FileName = "Screenshot_"
            Dim currentTime As Date = Date.Now
            ' The name is year, then month, day, underscore, hour, minute and second, each padded
            ' to two digits (month 3 becomes "03"), so the names sort in time order; two captures
            ' within the same second get the same name.
            FileName = FileName + currentTime.Year.ToString + currentTime.Month.ToString.PadLeft(2, "0") + currentTime.Day.ToString.PadLeft(2, "0") + "_" + currentTime.Hour.ToString.PadLeft(2, "0") + currentTime.Minute.ToString.PadLeft(2, "0") + currentTime.Second.ToString.PadLeft(2, "0") + ".jpg"
            ImagePath = documentsFolder & dir & FileName
            m_PrintBitmap.Save(ImagePath, System.Drawing.Imaging.ImageFormat.Jpeg)
            Return ImagePath
        End If
    End Function
    ''' <summary>
    ''' Builds a bitmap the size of the client area and copies the form's displayed pixels into it
    ''' through the device contexts of both Graphics objects, so the result is what is on screen,
    ''' not a fresh repaint.
    ''' </summary>
    Private Function GetFormImage() As Bitmap
        'Here, we are making a new Bitmap object  
        'the size of the window, i.e. Me.ClientSize.  
        'We then draw the contents of the window into the bitmap.  
        Dim formGraphics As Graphics = Me.CreateGraphics()
        Dim MyImage As New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, formGraphics)
        Dim memoryGraphics As Graphics = Graphics.FromImage(MyImage)
        Dim dc1 As IntPtr = memoryGraphics.GetHdc()
        Dim dc2 As IntPtr = formGraphics.GetHdc()
        BitBlt(dc1, 0, 0, ClientSize.Width, ClientSize.Height, dc2, 0, 0, SRCCOPY)
        ' Both handles must be released before their Graphics objects are disposed, because GDI+
        ' cannot use a Graphics while its HDC is held.
        formGraphics.ReleaseHdc(dc2)
        memoryGraphics.ReleaseHdc(dc1)
        memoryGraphics.Dispose()
        formGraphics.Dispose()
        Return MyImage
    End Function

    ''' <summary>
    ''' Centres the captured bitmap inside the page margins using integer division, so an odd spare
    ''' width loses one pixel. For a margin at X 100 with width 650 and a bitmap 450 wide, x = 100 +
    ''' (200 \ 2) = 200. A bitmap wider than the margins gets a smaller x and spills past the left
    ''' margin.
    ''' </summary>
    Private Sub m_PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
        'Adjust our position so the image will be centered on the page  
        Dim x As Integer = e.MarginBounds.X + ((e.MarginBounds.Width - m_PrintBitmap.Width) \ 2)
        Dim y As Integer = e.MarginBounds.Y + ((e.MarginBounds.Height - m_PrintBitmap.Height) \ 2)
        'Draw our image  
        e.Graphics.DrawImage(m_PrintBitmap, x, y)

        ' The capture always fits on one page, so the print job ends after this page.
        e.HasMorePages = False
    End Sub

#End Region

#Region "Tools menu and tooltips"

    ''' <summary>
    ''' Clicking the main part of the split button opens the same drop-down as its arrow, so both
    ''' halves act alike.
    ''' </summary>
    Private Sub tsbTools_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbTools.ButtonClick
        tsbTools.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Saves through the dialog and then opens the saved image in its associated program;
    ''' cancelling returns "" and nothing is opened.
    ''' </summary>
    Private Sub ScreenShotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScreenShotToolStripMenuItem.Click
        Dim ImagePath As String = ""
        ImagePath = BRIVOBEXPrintForm()
        If ImagePath <> "" Then
            Process.Start(ImagePath)
        End If
    End Sub

    ''' <summary>
    ''' Saves silently to the timestamped file and attaches it to a new Outlook mail. Passing True
    ''' to Display shows the mail modally, so this handler waits until that window closes.
    ''' </summary>
    Private Sub ScreenShotEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScreenShotEmailToolStripMenuItem.Click
        Dim ImagePath As String = ""
        ImagePath = BRIVOBEXPrintForm(True)
        If ImagePath <> "" Then
            Dim outApp As Microsoft.Office.Interop.Outlook.Application = BRIVOBEXOutlookAutomation.GetOutlookApp
            Dim outMailItem As Microsoft.Office.Interop.Outlook.MailItem = outApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            outMailItem.Attachments.Add(ImagePath)
            outMailItem.Display(True)
        End If
    End Sub

    Private Sub TeamViewerClientToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TeamViewerClientToolStripMenuItem.Click

        ' Starts whatever program path _TeamViewer_FilePath holds.
        Process.Start(_TeamViewer_FilePath)

    End Sub

    ''' <summary>
    ''' Shows the 100 newest ErrorLog rows, newest first, in a table window that shares this form's
    ''' MDI parent. The "G" format shows the DateTime column as a general date with long time. Any
    ''' failure in the query or the form is caught and ignored, so the menu item then shows nothing.
    ''' </summary>
    Private Sub ViewErrorLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewErrorLogToolStripMenuItem.Click
        Dim myDataTable As New DataTable
        Try
            myDataTable = BRIVOBEXBaseClass.GetList2("Select top 100 * From ErrorLog order by datetime desc")
            Dim newForm As New BRIVOBEXFrmViewTable("Error Log", myDataTable)
            newForm.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("DateTime").Format = "G"
            newForm.MdiParent = Me.MdiParent
            newForm.Show()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Wraps the message in an Exception and logs it, with the detail falling back to the caption
    ''' when none is given. It logs before showing the error box, so the entry is written even if
    ''' the user leaves the dialog open. The function has no declared type and returns the logger's
    ''' result as an Object.
    ''' </summary>
    Shared Function GenerateError(ByVal inError As String, ByVal inCaption As String, Optional ByVal inDetail As String = "")
        If inDetail = "" Then
            inDetail = inCaption
        End If
        Dim Exp As New Exception(inError)
        Dim objErrorLogger As New ErrorLogger
        Dim blnSave As Boolean = objErrorLogger.ErrorLog(Exp, inDetail, False)
        MessageBox.Show(inError, inCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return blnSave
    End Function

    Private Sub ViewChangeLogToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewChangeLogToolStripMenuItem.Click
        Dim newForm As New Form_VersionChangeLog()
        newForm.MdiParent = Me.MdiParent
        newForm.Show()
    End Sub

    ''' <summary>
    ''' Removes every "?" marker that ShowToolTips added, found by name prefix at any depth. It
    ''' walks the collection backwards because each Remove shifts the later indexes down. The bold
    ''' Font made for each marker is disposed along with the label.
    ''' </summary>
    Public Sub HideToolTips(ByVal inParent As Object)
        For i As Integer = inParent.Controls.Count - 1 To 0 Step -1
            If inParent.Controls(i).Name.StartsWith("lbl_ShowToolTips_AUTO_") Then
                Dim marker As Control = inParent.Controls(i)
                Dim markerFont As Font = marker.Font
                inParent.Controls.Remove(marker)
                marker.Dispose()
                markerFont.Dispose()
            Else
                ' Only controls that are not markers are searched further, since a marker label
                ' has no children.
                If inParent.Controls(i).HasChildren Then HideToolTips(inParent.Controls(i))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds a blue bold "?" label over the right edge of each control that has tooltip text, giving
    ''' the label the same tooltip. It recurses into child containers and passes inCreateControlsIn
    ''' down unchanged.
    ''' </summary>
    Public Sub ShowToolTips(ByVal inParent As Object, Optional ByVal inCreateControlsIn As Object = Nothing)
        ' The children are copied to a list first because markers may be added to this same
        ' Controls collection, which would break a For Each running over it.
        Dim colChildControls As New List(Of System.Windows.Forms.Control)
        For Each tmpControl As Control In inParent.Controls
            colChildControls.Add(tmpControl)
        Next
        For Each tmpControl As Control In colChildControls
            ' Labels are skipped so the markers never get markers of their own, and so calling
            ' this again does not add markers for them.
            If tmpControl.GetType Is GetType(Label) Then
                'Ignore this because I don't want to get in a loop.
            Else
                If ToolTip.GetToolTip(tmpControl) <> "" Then
                    Dim lbl_ToolTip As Label = New Label
                    lbl_ToolTip.Text = "?"
                    ' When the markers go into another container, the parent's Top and Left are
                    ' added so the position is in that container's coordinates. Only the immediate
                    ' parent's offset is added.
                    lbl_ToolTip.Top = tmpControl.Top + IIf(inCreateControlsIn Is Nothing OrElse inParent.Equals(inCreateControlsIn), 0, inParent.Top)
                    ' Example: a control at Left 20 and Width 100 inside a panel at Left 50, with
                    ' markers placed on the form, gets its marker at 20 + 100 + 50 - 14 = 156, so
                    ' the marker overlaps the control's last 14 pixels.
                    lbl_ToolTip.Left = tmpControl.Left + tmpControl.Width + IIf(inCreateControlsIn Is Nothing OrElse inParent.Equals(inCreateControlsIn), 0, inParent.Left) - 14
                    lbl_ToolTip.Visible = True
                    lbl_ToolTip.AutoSize = True
                    lbl_ToolTip.ForeColor = System.Drawing.Color.Blue
                    lbl_ToolTip.Font = New System.Drawing.Font(lbl_ToolTip.Font, FontStyle.Bold)
                    ' The prefix must match the one HideToolTips looks for, and the running
                    ' counter keeps each marker's name unique.
                    lbl_ToolTip.Name = "lbl_ShowToolTips_AUTO_" & _tooltip_label_num
                    If inCreateControlsIn Is Nothing Then
                        inParent.Controls.Add(lbl_ToolTip)
                    Else
                        inCreateControlsIn.Controls.Add(lbl_ToolTip)
                    End If
                    lbl_ToolTip.BringToFront()
                    'Keep the anchor to where it is in the control
                    If tmpControl.Anchor = Windows.Forms.AnchorStyles.Right Then
                        lbl_ToolTip.Anchor = Windows.Forms.AnchorStyles.Right
                    ElseIf tmpControl.Anchor = Windows.Forms.AnchorStyles.Left Then
                        lbl_ToolTip.Anchor = Windows.Forms.AnchorStyles.Left
                    ElseIf tmpControl.Anchor = Windows.Forms.AnchorStyles.Top Then
                        lbl_ToolTip.Anchor = Windows.Forms.AnchorStyles.Top
                    Else
                        lbl_ToolTip.Anchor = Windows.Forms.AnchorStyles.None
                    End If
                    ToolTip.SetToolTip(lbl_ToolTip, ToolTip.GetToolTip(tmpControl))
                    _tooltip_label_num = _tooltip_label_num + 1
                End If
                If tmpControl.HasChildren Then ShowToolTips(tmpControl, inCreateControlsIn)
            End If
        Next
    End Sub


#End Region

#Region "Material Shizznit"


    ''' <summary>
    ''' The balloon title takes the form text as it is at load time and is not updated when the text
    ''' changes later.
    ''' </summary>
    Private Sub BRIVOBEXBaseForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        NotifyIcon1.BalloonTipText = "Application Minimized."
        NotifyIcon1.BalloonTipTitle = Me.Text
    End Sub

    Private Sub NotifyIcon1_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ContextMenuStrip_NotifyIcon.Show(Windows.Forms.Control.MousePosition.X, Windows.Forms.Control.MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Brings the form back from the tray and clears ActuallyExit, the flag the tray Exit item sets
    ''' before closing. The tray Open item below does the same.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.ShowInTaskbar = True
        NotifyIcon1.Visible = False
        Me.WindowState = Windows.Forms.FormWindowState.Normal
        ActuallyExit = False

    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripMenuItem.Click


        Me.ShowInTaskbar = True
        NotifyIcon1.Visible = False
        Me.WindowState = Windows.Forms.FormWindowState.Normal
        ActuallyExit = False

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        ' The flag is set before Close so that the close handling running inside Close already
        ' sees that this is a real exit.
        ActuallyExit = True
        Me.Close()

        'Do NOT put anything under here!

    End Sub

    ''' <summary>
    ''' Applies the header colour, the display flags and the title. It shows either the white or the
    ''' black set of header buttons, never both, according to how bright the header is. Navy
    ''' (0,0,128) has brightness about 0.25, so it gets white text and buttons; White has brightness
    ''' 1 and gets black ones.
    ''' </summary>
    Private Sub UpdateMaterialStuff()
        Panel2.BackColor = _HeaderColor
        Panel2._TransparentClicks = True
        StatusStrip1._TransparentClicks = True
        lblHeader.Text = Me.Text

        StatusStrip1.Visible = _DisplayStatusStrip
        StatusStrip2.Visible = _DisplayStatusStrip
        tsbTools.Visible = _DisplayToolsButton
        ' Keeps the lower status strip pinned to the current bottom edge of the form.
        StatusStrip2.Top = Me.Height - StatusStrip2.Height

        If Panel2.BackColor.GetBrightness() <= 0.5 And Panel2.BackColor.Name <> "0" Then
            Panel2.ForeColor = Color.White
            lblHeader.ForeColor = Color.White

            btnMinimiseBlack.Visible = False
            btnMaximiseBlack.Visible = False
            btnCloseBlack.Visible = False
            btnMinimiseWhite.Visible = _DisplayMinimize
            btnMaximiseWhite.Visible = _DisplayMaximize
            btnCloseWhite.Visible = _DisplayClose
        Else
            Panel2.ForeColor = Color.Black
            lblHeader.ForeColor = Color.Black

            btnMinimiseWhite.Visible = False
            btnMaximiseWhite.Visible = False
            btnCloseWhite.Visible = False
            btnMinimiseBlack.Visible = _DisplayMinimize
            btnMaximiseBlack.Visible = _DisplayMaximize
            btnCloseBlack.Visible = _DisplayClose
        End If
    End Sub

    ''' <summary>
    ''' The header label copies the form text, so it is refreshed whenever the title changes.
    ''' </summary>
    Private Sub BRIVOBEXBaseForm_Material_TextChanged(sender As Object, e As System.EventArgs) Handles Me.TextChanged
        UpdateMaterialStuff()
    End Sub

    Private Sub Panel2_BackColorChanged(sender As Object, e As System.EventArgs) Handles Panel2.BackColorChanged
        UpdateMaterialStuff()
    End Sub

    Private Sub btnMinimise_Click(sender As System.Object, e As System.EventArgs) Handles btnMinimiseBlack.Click, btnMinimiseWhite.Click

        Me.WindowState = FormWindowState.Minimized

    End Sub

    Private Sub btnMaximise_Click(sender As System.Object, e As System.EventArgs) Handles btnMaximiseBlack.Click, btnMaximiseWhite.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            ' The maximum size is capped to the working area of the screen that holds the form,
            ' which excludes the taskbar, so the maximised frameless window leaves the taskbar
            ' visible.
            Me.MaximumSize = Screen.FromRectangle(Me.Bounds).WorkingArea.Size
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub

    ''' <summary>
    ''' The red close button is laid over the hovered one and brought to the front, so it then
    ''' receives the mouse; it hides again when the pointer leaves it.
    ''' </summary>
    Private Sub btnCloseBlack_MouseEnter(sender As System.Object, e As System.EventArgs) Handles btnCloseBlack.MouseEnter, btnCloseWhite.MouseEnter
        btnCloseRed.Visible = True
        btnCloseRed.BringToFront()
    End Sub

    Private Sub btnCloseRed_MouseLeave(sender As System.Object, e As System.EventArgs) Handles btnCloseRed.MouseLeave

        btnCloseRed.Visible = False

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnCloseBlack.Click, btnCloseWhite.Click, btnCloseRed.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Double-clicking the header, icon, title or form toggles maximise, but only when the maximise
    ''' button is enabled.
    ''' </summary>
    Private Sub Panel2_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDoubleClick, picFormIcon.MouseDoubleClick, lblHeader.MouseDoubleClick, Me.MouseDoubleClick
        If _DisplayMaximize = True Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.MaximumSize = Screen.FromRectangle(Me.Bounds).WorkingArea.Size
                Me.WindowState = FormWindowState.Maximized
            End If
        End If

    End Sub


    ''' <summary>
    ''' Records where in the window the pointer grabbed it, and dims the window during the drag.
    ''' When the form is maximised the offset from the previous drag is kept, and MouseMove uses it
    ''' after restoring the window.
    ''' </summary>
    Private Sub Panel2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown, picFormIcon.MouseDown, lblHeader.MouseDown, Me.MouseDown
        drag = True
        If Me.WindowState <> FormWindowState.Maximized Then
            mousex = Windows.Forms.Cursor.Position.X - Me.Left
            mousey = Windows.Forms.Cursor.Position.Y - Me.Top
            Me.Opacity = 0.8
        End If
    End Sub

    ''' <summary>
    ''' Moves the window so the grabbed point stays under the cursor. Dragging a maximised window
    ''' first restores it to Normal and then sets Top again, because restoring puts back the earlier
    ''' normal bounds.
    ''' </summary>
    Private Sub Panel2_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseMove, picFormIcon.MouseMove, lblHeader.MouseMove, Me.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
                Me.Opacity = 0.8
                Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends the drag and restores full opacity. If the form's Top plus the pointer's Y within the
    ''' sending control is zero, as when the header is dropped against the top edge of the screen,
    ''' the window snaps to maximised. For example, Top -5 with e.Y 5 maximises it.
    ''' </summary>
    Private Sub Panel2_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseUp, picFormIcon.MouseUp, lblHeader.MouseUp, Me.MouseUp
        drag = False
        Me.Opacity = 1
        If Me.Top + e.Y = 0 And Not Me.WindowState = FormWindowState.Maximized Then
            Me.MaximumSize = Screen.FromRectangle(Me.Bounds).WorkingArea.Size
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub

    ''' <summary>
    ''' Gives the frameless window resize edges 10 pixels wide while it is not maximised. A
    ''' maximised window passes every message to the base form and so cannot be resized.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const HTBOTTOMLEFT As Integer = 16
        Dim BORDER_SIZE As Integer = 10

        If Not Me.WindowState = FormWindowState.Maximized Then
            Select Case m.Msg
                Case WM_NCHITTEST
                    'If we are within BORDER_SIZE pixels of the edge of the window then resize.
                    Dim cursorPoint As Point = New Point(m.LParam.ToInt32)
                    cursorPoint = PointToClient(cursorPoint)

                    ' The corners are tested before the plain edges so they take priority. For a
                    ' form 800 wide, a point at X 795, Y 3 returns top-right, not top.
                    If cursorPoint.X < BORDER_SIZE AndAlso cursorPoint.Y < BORDER_SIZE Then
                        m.Result = CType(HTTOPLEFT, IntPtr)
                        Exit Sub
                    ElseIf cursorPoint.X > Me.Width - BORDER_SIZE AndAlso cursorPoint.Y < BORDER_SIZE Then
                        m.Result = CType(HTTOPRIGHT, IntPtr)
                        Exit Sub
                    ElseIf cursorPoint.Y < BORDER_SIZE Then
                        m.Result = CType(HTTOP, IntPtr)
                        Exit Sub
                    ElseIf cursorPoint.X < BORDER_SIZE AndAlso cursorPoint.Y > Me.Height - BORDER_SIZE Then
                        m.Result = CType(HTBOTTOMLEFT, IntPtr)
                        Exit Sub
                    ElseIf cursorPoint.X > Me.Width - BORDER_SIZE AndAlso cursorPoint.Y > Me.Height - BORDER_SIZE Then
                        m.Result = CType(HTBOTTOMRIGHT, IntPtr)
                        Exit Sub
                    ElseIf cursorPoint.Y > Me.Height - BORDER_SIZE Then
                        m.Result = CType(HTBOTTOM, IntPtr)
                        Exit Sub

                    ElseIf cursorPoint.X < BORDER_SIZE Then
                        m.Result = CType(HTLEFT, IntPtr)
                        Exit Sub

                    ElseIf cursorPoint.X > Me.Width - BORDER_SIZE Then
                        m.Result = CType(HTRIGHT, IntPtr)
                        Exit Sub
                    Else
                        ' Points away from every edge go to the base handling, so clicks inside
                        ' the form work as usual.
                        MyBase.WndProc(m)
                        Exit Sub

                    End If
                Case Else
                    MyBase.WndProc(m)
            End Select

        Else
            MyBase.WndProc(m)
        End If
    End Sub

#End Region

End Class

''' <summary>
''' A serializable holder that pairs an Enterprise Library Database with a query type and a
''' DbCommand so they can be passed around together; its properties only store and return the
''' fields.
''' </summary>
<Serializable()> _
Public Class SCLdbWS
    Inherits Object
    Public Property Db() As Database
        Get
            Return mDb
        End Get
        Set(ByVal Value As Database)
            mDb = Value
        End Set
    End Property
    Public Property QueryType() As SCLdbQueryType
        Get
            Return mQueryType
        End Get
        Set(ByVal Value As SCLdbQueryType)
            mQueryType = Value
        End Set
    End Property
    Public Property DbC() As DbCommand
        Get
            Return mDbC
        End Get
        Set(ByVal Value As DbCommand)
            mDbC = Value
        End Set
    End Property
    Private mDb As Database
    Private mQueryType As SCLdbQueryType
    Private mDbC As DbCommand
End Class
