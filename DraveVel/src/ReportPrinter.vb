' Prints a LocalReport on the default printer by rendering each page to an EMF image in memory and
' then drawing one image per printed page. PrintReport is the entry point: it copies the report's
' default paper size and margins, and Export renders into a list of MemoryStreams through the
' CreateStream callback. Print then drives a PrintDocument whose PrintPage handler walks that list
' with m_currentPageIndex. The three fields carry state between these steps, so overlapping calls
' on one instance would share them.
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

''' <summary>
''' The ReportPrinter handles the actual printing of the report using the local renderer
''' </summary>
''' <remarks></remarks>
Public Class ReportPrinter
    Private m_pageSettings As PageSettings
    Private m_currentPageIndex As Integer
    ''' <summary>
    ''' Holds one stream per rendered page in page order, added by CreateStream while Render runs.
    ''' </summary>
    Private m_streams As IList(Of Stream)

    Public Sub PrintReport(ByVal inreport As LocalReport)
        Dim pageSettings As ReportPageSettings = inreport.GetDefaultPageSettings()
        m_pageSettings = New PageSettings()
        m_pageSettings.PaperSize = pageSettings.PaperSize
        m_pageSettings.Margins = pageSettings.Margins
        If pageSettings.IsLandscape Then
            ' For landscape the height and width are swapped so the device info describes the page
            ' as it lies; a size of 827 by 1169 hundredths of an inch becomes 1169 by 827.
            m_pageSettings.PaperSize = New PaperSize("A4", pageSettings.PaperSize.Height, pageSettings.PaperSize.Width)
            m_pageSettings.Landscape = True
        End If
        Export(inreport)
        Print()
    End Sub

    Private Sub Print()
        ' Export must have produced at least one page before printing can start.
        If m_streams Is Nothing OrElse m_streams.Count = 0 Then
            Throw New Exception("Error: no stream to print.")
        End If
        Dim printDoc As New PrintDocument()
        If Not printDoc.PrinterSettings.IsValid Then
            Throw New Exception("Error: cannot find the default printer.")
        Else
            AddHandler printDoc.PrintPage, New PrintPageEventHandler(AddressOf PrintPage)
            ' Resetting the index makes the PrintPage calls start from the first stored page.
            m_currentPageIndex = 0
            If m_pageSettings.Landscape Then
                printDoc.DefaultPageSettings.Landscape = True
            End If
            printDoc.Print()
        End If
    End Sub

    Private Sub Export(ByVal report As LocalReport)
        Dim deviceInfo As String = CreateEMFDeviceInfo()
        Dim warnings As Warning() = Nothing
        m_streams = New List(Of Stream)()
        report.Render("Image", deviceInfo, AddressOf CreateStream, warnings)

        For Each stream As Stream In m_streams
            ' Rendering leaves each stream positioned at its end; rewinding lets the Metafile in
            ' PrintPage read the page from the start.
            stream.Position = 0
        Next
    End Sub

    Private Function CreateEMFDeviceInfo() As String
        Dim paperSize As PaperSize = m_pageSettings.PaperSize
        Dim margins As Margins = m_pageSettings.Margins

        ' Invariant culture keeps a decimal point rather than a comma in the inch values, whatever
        ' the machine's locale.
        Return String.Format(System.Globalization.CultureInfo.InvariantCulture, "<DeviceInfo><OutputFormat>emf</OutputFormat>" & "<StartPage>0</StartPage>" & "<EndPage>0</EndPage>" & "<MarginTop>{0}</MarginTop>" & "<MarginLeft>{1}</MarginLeft>" & "<MarginRight>{2}</MarginRight>" & "<MarginBottom>{3}</MarginBottom>" & "<PageHeight>{4}</PageHeight>" & "<PageWidth>{5}</PageWidth></DeviceInfo>", ToInches(margins.Top), ToInches(margins.Left), ToInches(margins.Right), ToInches(margins.Bottom), ToInches(paperSize.Height), ToInches(paperSize.Width))
    End Function

    ' Total-catch for people changing string info
    Private Function ToInches(ByVal hundrethsOfInch As Integer) As String
        ' Converts hundredths of an inch to a device-info length; for example, 85 becomes "0.85in"
        ' and 100 becomes "1in".
        Return (hundrethsOfInch / 100.0).ToString(System.Globalization.CultureInfo.InvariantCulture) + "in"
    End Function

    Private Function CreateStream(ByVal name As String, ByVal fileNameExtension As String, ByVal encoding As System.Text.Encoding, ByVal mimeType As String, ByVal willSeek As Boolean) As Stream
        Dim stream As Stream = New MemoryStream()
        m_streams.Add(stream)
        Return stream
    End Function

    ''' <summary>
    ''' PrintDocument calls this once per page; HasMorePages stays True until the index reaches the
    ''' stream count, so each stored page is printed exactly once.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        Dim pageImage As New Metafile(m_streams(m_currentPageIndex))

        ' Adjust rendering area for the printer margins
        ev.Graphics.FillRectangle(Brushes.White, New Rectangle(ev.PageBounds.Left - CInt(ev.PageSettings.HardMarginX), ev.PageBounds.Top - CInt(ev.PageSettings.HardMarginY), ev.PageBounds.Width, ev.PageBounds.Height))
        ' The page Graphics origin sits at the printer's hard margin, so subtracting HardMarginX
        ' and HardMarginY lines the white background and the page image up with the paper edge.
        ev.Graphics.DrawImage(pageImage, New Rectangle(ev.PageBounds.Left - CInt(ev.PageSettings.HardMarginX), ev.PageBounds.Top - CInt(ev.PageSettings.HardMarginY), ev.PageBounds.Width, ev.PageBounds.Height))
        pageImage.Dispose()

        m_currentPageIndex += 1
        ev.HasMorePages = m_currentPageIndex < m_streams.Count
    End Sub
End Class
