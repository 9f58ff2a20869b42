''' <summary>
''' Starts the office suite's service manager through late-bound COM, has its desktop open a new
''' blank spreadsheet, writes text into cell A1 with a coloured background, stores the document as
''' an .ods file and then closes it.
''' </summary>
Public Class BRIVOBEXOpenOfficeCalcAutomation

    Public Sub CreateTest()
        Dim osm As Object 'Open Office Service Manager
        Dim oDesktop As Object 'OpenOffice Deskop
        Dim oWorkBook As Object 'OpenOffice WorkBook
        Dim oSheet As Object 'A workBooks' Sheet
        Dim oCell As Object 'Range of Cells

        osm = CreateObject("com.sun.star.ServiceManager")

        oDesktop = osm.createInstance("com.sun.star.frame.Desktop")

        ' The upper bound of -1 makes an empty array, so loading and storing use default options.
        Dim aArguments(-1) As Object

        oWorkBook = oDesktop.LoadComponentFromUrl("private:factory/scalc", "_blank", 0, aArguments)

        oSheet = oWorkBook.Sheets.getByIndex(0)

        oCell = oSheet.getCellRangeByName("A1")

        oCell.String = "Testing 1 2 3"

        Dim tblColor As Long

        tblColor = RGB(50, 125, 255)
        oCell.CellBackColor = tblColor

        oWorkBook.storetoURL("file:///C:/vbtest.ods", aArguments)


        oWorkBook.Close(False)
    End Sub


End Class
