' Builds one of four PDF reports and sends it as the page's whole response, picked by the first
' query-string value. Page_Load first calls InitializeReport, which loads a layout file from the
' application root and points the report's output at a temporary file, and then calls the matching
' Print routine. Each Print routine prints a page header, reads its rows from an .mdb file over
' OLE DB into a DataTable, fills and prints named sections row by row, and ends the report.
' Page_Load then reads the temporary PDF into memory, deletes it and writes the bytes out. The
' report object, the connection and the file path live in fields shared by these steps, and the
' NewPage and PrintFooter handlers stamp headers and page numbers while a report prints.
Option Strict Off
Option Explicit On

Imports VRPTS22.OutputOptions
Imports System.IO
Imports System.Data.DataTable
Imports System.Drawing.Bitmap
Imports System.Data.OleDb
Imports VRPTS22.PrintOrientation
Imports VRPTS22.Border
Imports VRPTS22.VreportStyles
Imports VRPTS22.PageSizes

Public Class VRptsDemo
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shows the error number and description from Page_Load's handler; it only appears when the
    ''' response was not ended earlier.
    ''' </summary>
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Declared WithEvents so that m_objReport_NewPage and m_objReport_PrintFooter handle its
    ''' events; InitializeReport replaces it on each call, and every Print routine works on the
    ''' current instance.
    ''' </summary>
    Private WithEvents m_objReport As VRPTS22.Report

    ''' <summary>
    ''' Compared against Int of the first query-string value, so a request such as ?r=3 selects the
    ''' employee report; any other number matches no Case, nothing is sent and the page renders as
    ''' normal markup.
    ''' </summary>
    Private Const CUSTOMER_LIST_REPORT As Short = 1
    Private Const CUSTOMER_BY_REPORT As Short = 2
    Private Const EMPLOYEE_LIST_REPORT As Short = 3
    Private Const INVOICE_REPORT As Short = 4

    ' The report goes to a file, the PDF that Page_Load sends.
    Private Const osFile As VRPTS22.OutputOptions = cOutputToPDF

    ''' <summary>
    ''' One connection shared by all Print routines; each opens it through OpenAccessDatabase and
    ''' closes it as soon as its DataTable is filled, so rows print from memory with no open
    ''' connection.
    ''' </summary>
    Private m_db As New OleDbConnection
    ''' <summary>
    ''' Temporary output path; InitializeReport sets it, the report writes to it, and Page_Load
    ''' reads it and then deletes it.
    ''' </summary>
    Private m_sPDFFile As String

    ''' <summary>
    ''' Requires a query string; only its first value is used, by position, so the key name does not
    ''' matter.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bInitReport As Boolean = False
        ' Errors from any routine below, including those raised again by InitializeReport and
        ' OpenAccessDatabase, land in ErrorHandler, which reports them in Label1 instead of
        ' sending a PDF.
        On Error GoTo ErrorHandler

        If Request.QueryString.Count = 0 Then
            Response.Write("Report is not specified!")
            ' Flushed and then suppressed, so the page's markup does not follow the message even
            ' where Response.End returns.
            Response.Flush()
            Response.SuppressContent = True
            Response.End()
            Return
        End If

        ' A value that cannot be converted to a number raises an error here, which goes to
        ' ErrorHandler.
        Select Case Int(Request.QueryString(0))
            Case CUSTOMER_LIST_REPORT
                ' The Print routine runs only when the layout loaded; otherwise bInitReport stays
                ' False and no file is read.
                bInitReport = InitializeReport("customers.vrd")
                If bInitReport Then
                    PrintCustomerReport()
                End If
            Case CUSTOMER_BY_REPORT
                bInitReport = InitializeReport("custby.vrd")
                If bInitReport Then
                    PrintCustomerByCountryReport()
                End If
            Case EMPLOYEE_LIST_REPORT
                bInitReport = InitializeReport("employees.vrd")
                If bInitReport Then
                    PrintEmployeeReport()
                End If
            Case INVOICE_REPORT
                bInitReport = InitializeReport("invoice.vrd")
                If bInitReport Then
                    PrintInvoiceReport()
                End If
        End Select

        ' Reached with bInitReport True only after a Print routine has ended the report into
        ' m_sPDFFile.
        If bInitReport Then
            Response.ContentType = "application/pdf"

            Dim fs As System.IO.FileStream
            Dim byData As Byte()
            Dim binReader As BinaryReader
            ' The whole file is read into one array; CInt(fs.Length) keeps the size within Integer
            ' range.
            fs = New System.IO.FileStream(m_sPDFFile, FileMode.Open, FileAccess.Read)
            binReader = New BinaryReader(fs)
            byData = binReader.ReadBytes(CInt(fs.Length))
            binReader.Close()
            fs.Close()

            ' Deleted once its bytes are in byData, so a successful request leaves no temporary
            ' file behind.
            System.IO.File.Delete(m_sPDFFile)

            Response.BinaryWrite(byData)

            ' Ends the response here so the page's own markup is not appended after the PDF bytes.
            ' Flushed and then suppressed first, for where Response.End returns.
            Response.Flush()
            Response.SuppressContent = True
            Response.End()
        End If

        ' Stops the normal path from falling into ErrorHandler.
        Return

ErrorHandler:
        Label1.Text = "Error occur on page, Error #:" & Err.Number & ", Description:" & Err.Description

    End Sub
    ''' <summary>
    ''' Scans sections 1 to Count with a case-insensitive name test, so the header is stamped with
    ''' today's date and printed only if the layout has a section named PageHeader; Exit For keeps
    ''' it to one print per new page.
    ''' </summary>
    Private Sub m_objReport_NewPage() Handles m_objReport.NewPage

        Dim iSection As Short

        For iSection = 1 To m_objReport.Count
            If LCase(m_objReport.Section(iSection).Name) = "pageheader" Then
                m_objReport.Section("PageHeader").Field("date").Value = DBFormat(Now(), "MM/dd/yyyy")
                m_objReport.PrintSection("PageHeader")
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Keeps the page count in the footer's own PageNumber field: a stored "3" becomes CDbl 3 plus
    ''' 1, written back as "4", then printed. The count starts from the value in the loaded layout
    ''' and carries on across pages of the same report object.
    ''' </summary>
    Private Sub m_objReport_PrintFooter() Handles m_objReport.PrintFooter

        Dim iSection As Short

        For iSection = 1 To m_objReport.Count
            If LCase(m_objReport.Section(iSection).Name) = "pagefooter" Then
                m_objReport.Section("PageFooter").Field("PageNumber").Value = CStr(CDbl(m_objReport.Section("PageFooter").Field("PageNumber").Value) + 1)
                m_objReport.PrintSection("PageFooter")
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Drops any earlier report object and builds a new one, loading the named layout from the
    ''' application root. Output settings and the temporary file name are applied even when the load
    ''' fails, but only a True return lets Page_Load run a Print routine.
    ''' </summary>
    Private Function InitializeReport(ByRef sReportName As String) As Boolean
        On Error GoTo ErrorHandler
        Dim bOK As Boolean = False
        If Not m_objReport Is Nothing Then
            m_objReport = Nothing
        End If

        m_objReport = New VRPTS22.Report

        If (m_objReport.LoadReport(Request.PhysicalApplicationPath & sReportName)) Then
            bOK = True
        End If
        m_objReport.ShowProcessingDialog = False
        m_objReport.OutputTo = osFile
        m_sPDFFile = m_objReport.GetTmpName
        m_objReport.OutputFilename = m_sPDFFile

        Return bOK

ErrorHandler:
        ' Raises the same error again so the caller's On Error handler, in Page_Load, reports it.
        Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Return bOK
    End Function
    ''' <summary>
    ''' A connection's ConnectionString cannot be changed while it is open, so a non-zero State
    ''' (anything but Closed) closes it first; this lets the routine be called again on the shared
    ''' m_db.
    ''' </summary>
    Private Sub OpenAccessDatabase()
        On Error GoTo ErrorHandler
        If m_db.State Then
            m_db.Close()
        End If
        ' The data file is expected in the application's root folder beside the layout files.
        m_db.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & Request.PhysicalApplicationPath & "Nwlite.mdb"
        m_db.Open()
        Exit Sub
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

    End Sub
    ''' <summary>
    ''' Closes only a connection that is not already closed, so calling it twice is harmless.
    ''' </summary>
    Private Sub CloseAccessDatabase()
        If m_db.State <> ConnectionState.Closed Then
            m_db.Close()
        End If
    End Sub
    ''' <summary>
    ''' Customer list: prints the header, loads every customer row, then prints one Detail section
    ''' per row before ending the report.
    ''' </summary>
    Private Sub PrintCustomerReport()
        Dim sqlCmd As OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim iPos As Short
        Dim iRecordCount As Integer
        Dim custSection As VRPTS22.Section

        'Handle the OnPrintFooter event
        m_objReport.SetPageFooter("PageFooter")

        ' The first page's header is filled and printed here, before any detail;
        ' m_objReport_NewPage prints the same header when the NewPage event is raised.
        m_objReport.Section("PageHeader").Field("date").Value = DBFormat(Now(), "MM/dd/yyyy")
        m_objReport.PrintSection("PageHeader")

        'Open the database
        OpenAccessDatabase()

        ' No ORDER BY, so rows print in whatever order the provider returns.
        sqlCmd = New OleDbCommand("SELECT * from Customers", m_db)
        da.SelectCommand = sqlCmd
        da.Fill(dt)

        'Close the database connection
        CloseAccessDatabase()

        iRecordCount = 0

        For Each dr In dt.Rows
            iRecordCount = iRecordCount + 1

            'Print some detail information from the report
            custSection = m_objReport.Section("Detail")
            ' Cleared for each row so that no value from the previous customer carries over into a
            ' field.
            custSection.Clear()
            ' A database null becomes an empty string; other values go in as they are.
            custSection.Field("Customer ID").Value = IIf(dr.IsNull("CustomerID") = False, dr("CustomerID"), "")
            custSection.Field("Company Name").Value = IIf(dr.IsNull("CompanyName") = False, dr("CompanyName"), "")
            ' Only the first line of a multi-line address is printed: for "12 Main St" followed by
            ' vbCrLf and "Suite 4", iPos is 11 and Mid(…, 1, 10) gives "12 Main St".
            iPos = InStr(1, IIf(dr.IsNull("Address") = False, dr("Address"), ""), vbCrLf)
            If iPos = 0 Then
                custSection.Field("Address").Value = IIf(dr.IsNull("Address") = False, dr("Address"), "")
            Else
                custSection.Field("Address").Value = Mid(IIf(dr.IsNull("Address") = False, dr("Address"), ""), 1, iPos - 1)
            End If
            custSection.Field("City").Value = IIf(dr.IsNull("City") = False, dr("City"), "")
            custSection.Field("Country").Value = IIf(dr.IsNull("Country") = False, dr("Country"), "")
            custSection.Field("Phone").Value = IIf(dr.IsNull("Phone") = False, dr("Phone"), "")

            'print the section
            m_objReport.PrintSection("Detail")

            custSection = Nothing
        Next

        'Display the PDF file to the user
        m_objReport.EndReport()
    End Sub
    ''' <summary>
    ''' Same detail as the customer list, but rows are grouped by country with a CountryHeader
    ''' printed whenever the country changes.
    ''' </summary>
    Private Sub PrintCustomerByCountryReport()
        Dim sqlCmd As OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim sCountry As String
        Dim iPos As Short
        Dim iRecordCount As Integer
        Dim custSection As VRPTS22.Section
        Dim bFirstRecord As Boolean
        Dim headerSection As VRPTS22.Section

        'Handle the OnPrintFooter event
        m_objReport.SetPageFooter("PageFooter")

        m_objReport.Section("PageHeader").Field("date").Value = DBFormat(Now(), "MM/dd/yyyy")
        m_objReport.PrintSection("PageHeader")

        'Open the database
        OpenAccessDatabase()

        ' The ORDER BY keeps each country's rows together; without it a country could get several
        ' headers. Rows with countries A, A, B print headers before the first and third rows.
        sqlCmd = New OleDbCommand("SELECT * FROM Customers ORDER BY Country", m_db)
        da.SelectCommand = sqlCmd
        da.Fill(dt)

        'Close the database connection
        CloseAccessDatabase()

        iRecordCount = 0

        bFirstRecord = True
        For Each dr In dt.Rows
            iRecordCount = iRecordCount + 1
            'Check to see if we are printing a new group of countries
            If IIf(dr.IsNull("Country") = False, dr("Country"), "") <> sCountry Then
                'Change in value - Print the section named CountryHeader
                headerSection = m_objReport.Section("CountryHeader")
                ' Cleared before the new country is set, so only this group's value is printed.
                headerSection.Clear()
                headerSection.Field("Country").Value = IIf(dr.IsNull("Country") = False, dr("Country"), "")
                ' The reference is dropped before printing; the section is printed by name from
                ' the report.
                headerSection = Nothing
                m_objReport.PrintSection("CountryHeader")

                'Set the current country variable to this new value
                sCountry = IIf(dr.IsNull("Country") = False, dr("Country"), "")
            End If
            'Print some detail information from the report
            custSection = m_objReport.Section("Detail")
            custSection.Clear()
            custSection.Field("Customer ID").Value = IIf(dr.IsNull("CustomerID") = False, dr("CustomerID"), "")
            custSection.Field("Company Name").Value = IIf(dr.IsNull("CompanyName") = False, dr("CompanyName"), "")
            iPos = InStr(1, IIf(dr.IsNull("Address") = False, dr("Address"), ""), vbCrLf)
            If iPos = 0 Then
                custSection.Field("Address").Value = IIf(dr.IsNull("Address") = False, dr("Address"), "")
            Else
                custSection.Field("Address").Value = Mid(IIf(dr.IsNull("Address") = False, dr("Address"), ""), 1, iPos - 1)
            End If
            custSection.Field("City").Value = IIf(dr.IsNull("City") = False, dr("City"), "")
            ' Country is not set on the detail line because the group header already shows it.
            custSection.Field("Phone").Value = IIf(dr.IsNull("Phone") = False, dr("Phone"), "")

            'print the section
            m_objReport.PrintSection("Detail")

            'Release the reference to the section
            custSection = Nothing
        Next

        'Display the PDF file to the user
        m_objReport.EndReport()

    End Sub
    ''' <summary>
    ''' Employee list: each row fills the Employee section, moves the lower fields down to make room
    ''' for a multi-line address, sets a photo, and prints the section followed by a break section.
    ''' </summary>
    Public Sub PrintEmployeeReport()
        Dim sqlCmd As OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim iRecordCount As Integer
        Dim bFirstRecord As Boolean
        Dim empSection As VRPTS22.Section
        Dim iThisNumLines As Short
        Dim aTops(6) As Short
        Dim aPhoto() As Byte
        Dim iHeaderSize As Integer
        Dim stream As Object

        m_objReport.ShowProcessingDialog = False

        'Handle the OnPrintFooter event
        m_objReport.SetPageFooter("PageFooter")

        m_objReport.Section("PageHeader").Field("date").Value = DBFormat(Now(), "MM/dd/yyyy")
        ' The header's logo is given as a file path in the application root.
        m_objReport.Section("PageHeader").Field("Company Logo").Value = Request.PhysicalApplicationPath & "northwind3.bmp"
        m_objReport.PrintSection("PageHeader")

        'Open the database
        OpenAccessDatabase()

        ' The self-join pairs each employee with their manager to build ReportsTo; being an INNER
        ' JOIN, only employees whose ReportsTo matches some EmployeeID appear.
        sqlCmd = New OleDbCommand("SELECT DISTINCTROW Employees.LastName & ', ' & Employees.FirstName AS EmployeeName, Employees.Title, Employees.BirthDate, Employees.HomePhone, Employees.HireDate, Employees.Address, Employees.City, Employees.Region, Employees.PostalCode, Employees.Photo, Employees.Notes, Employees_1.LastName & ', ' & Employees_1.FirstName AS ReportsTo FROM Employees INNER JOIN Employees AS Employees_1 ON Employees.ReportsTo = Employees_1.EmployeeID", m_db)
        da.SelectCommand = sqlCmd
        da.Fill(dt)

        'Close the database connection
        CloseAccessDatabase()

        iRecordCount = 0
        bFirstRecord = True
        ' The Employee section is not cleared, so every field that prints is assigned again on
        ' each row.
        For Each dr In dt.Rows

            'Print some detail information from the report
            empSection = m_objReport.Section("Employee")

            empSection.Field("EmployeeName").Value = ChkNull(dr.Item("EmployeeName"))
            empSection.Field("EmployeeTitle").Value = ChkNull(dr.Item("Title"))
            empSection.Field("HireDate").Value = IIf(dr.IsNull("HireDate"), "", DBFormat(dr.Item("HireDate"), "MM/dd/yyyy"))
            empSection.Field("ReportsTo").Value = ChkNull(dr.Item("ReportsTo"))
            empSection.Field("EmployeeAddress").Value = ChkNull(dr.Item("Address"))


            ' The layout's original tops are captured from the first row only; every row is reset
            ' to them before shifting, so shifts do not add up from one employee to the next.
            If bFirstRecord Then
                bFirstRecord = False
                aTops(0) = empSection.Field("EmployeeCity").Top
                aTops(1) = empSection.Field("EmployeeState").Top
                aTops(2) = empSection.Field("EmployeeZip").Top
                aTops(3) = empSection.Field("EmployeeBirthdate").Top
                aTops(4) = empSection.Field("EmployeePhone").Top
                aTops(5) = empSection.Field("EmployeeNotes").Top
            End If

            ' Resets the six movable fields to their layout positions before this row's shift.
            empSection.Field("EmployeeCity").Top = aTops(0)
            empSection.Field("EmployeeState").Top = aTops(1)
            empSection.Field("EmployeeZip").Top = aTops(2)
            empSection.Field("EmployeeBirthdate").Top = aTops(3)
            empSection.Field("EmployeePhone").Top = aTops(4)
            empSection.Field("EmployeeNotes").Top = aTops(5)

            'Move the labels also to get them aligned with the fields
            empSection.Field("lblCity").Top = empSection.Field("EmployeeCity").Top
            ' Labels follow their fields so each stays on the same line as its value.
            empSection.Field("lblDOB").Top = empSection.Field("EmployeeBirthdate").Top
            empSection.Field("lblPhone").Top = empSection.Field("EmployeePhone").Top
            empSection.Field("lblNotes").Top = empSection.Field("EmployeeNotes").Top

            'Get the number of lines that the address will take up
            iThisNumLines = CalcNumLines(ChkNull(dr.Item("Address")))

            'Now, set the new tops according to the number of lines the Address field takes up
            CalcFieldTop(empSection.Field("EmployeeCity"), iThisNumLines)
            ' Each field moves down by (lines − 1) × its height: with a three-line address and a
            ' height of 240, it moves 480; a one-line address leaves it in place.
            CalcFieldTop(empSection.Field("EmployeeState"), iThisNumLines)
            CalcFieldTop(empSection.Field("EmployeeZip"), iThisNumLines)
            CalcFieldTop(empSection.Field("EmployeeBirthdate"), iThisNumLines)
            CalcFieldTop(empSection.Field("EmployeePhone"), iThisNumLines)
            CalcFieldTop(empSection.Field("EmployeeNotes"), iThisNumLines)

            ' Labels are realigned after the shift, since CalcFieldTop moved only the value
            ' fields.
            empSection.Field("lblCity").Top = empSection.Field("EmployeeCity").Top
            empSection.Field("lblDOB").Top = empSection.Field("EmployeeBirthdate").Top
            empSection.Field("lblPhone").Top = empSection.Field("EmployeePhone").Top
            empSection.Field("lblNotes").Top = empSection.Field("EmployeeNotes").Top

            empSection.Field("EmployeeCity").Value = ChkNull(dr.Item("City"))
            empSection.Field("EmployeeState").Value = ChkNull(dr.Item("Region"))
            empSection.Field("EmployeeZip").Value = ChkNull(dr.Item("PostalCode"))
            ' Dates are formatted MM/dd/yyyy, and a null date prints as an empty string.
            empSection.Field("EmployeeBirthdate").Value = IIf(dr.IsNull("Birthdate"), "", DBFormat(dr.Item("Birthdate"), "MM/dd/yyyy"))
            empSection.Field("EmployeePhone").Value = ChkNull(dr.Item("HomePhone"))
            empSection.Field("EmployeeNotes").Value = ChkNull(dr.Item("Notes"))
            ' The photo column's bytes are taken as a byte array.
            aPhoto = dr.Item("Photo")
            'Photo columns for Northwind comes in as OLE object - need to
            'strip out the first 78 bytes
            iHeaderSize = 78

            ' Only the bytes after the header are copied: a 1000-byte column gives 922 image
            ' bytes.
            stream = New MemoryStream
            stream.Write(aPhoto, iHeaderSize, aPhoto.Length - iHeaderSize)

            ' The stream's byte buffer is handed to the picture field as its value.
            empSection.Field("EmployeePicture").Value = stream.GetBuffer

            'print the section
            m_objReport.PrintSection("Employee")

            'Print the break section
            m_objReport.PrintSection("EmployeeBreak")

            'Release the reference to the section
            empSection = Nothing
        Next

        'Display the PDF file to the user
        m_objReport.EndReport()
    End Sub
    ''' <summary>
    ''' Invoice report: rows are order-detail lines; a new OrderId starts an OrderHeader, each line
    ''' prints an OrderDetail and adds to the subtotal, and an OrderFooter with the totals closes
    ''' each order.
    ''' </summary>
    Public Sub PrintInvoiceReport()
        Dim sqlCmd As OleDbCommand
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim sOrderId As String
        Dim iRecordCount As Integer
        Dim bFirstRecord As Boolean
        Dim orderSection As VRPTS22.Section
        Dim lSubtotal As Decimal
        Dim lFreight As Decimal
        Dim sSQL As String


        m_objReport.ShowProcessingDialog = False

        'Handle the OnPrintFooter event
        m_objReport.SetPageFooter("PageFooter")

        m_objReport.Section("PageHeader").Field("date").Value = DBFormat(Now(), "MM/dd/yyyy")
        m_objReport.Section("PageHeader").Field("PictureLogo").Value = Request.PhysicalApplicationPath & "northwind3.bmp"
        m_objReport.PrintSection("PageHeader")

        'Open the database
        OpenAccessDatabase()
        ' ExtendedPrice is divided by 100 before CCur and multiplied by 100 after, so the
        ' currency's four decimals fall on the cents: 3.333 becomes 0.03333, CCur gives 0.0333,
        ' and times 100 that is 3.33.
        sSQL = "SELECT DISTINCTROW Orders.ShipName, Orders.ShipAddress, Orders.ShipCity, Orders.ShipRegion, Orders.ShipPostalCode, Orders.ShipCountry, Orders.CustomerID, Customers.CompanyName, Customers.Address, Customers.City, Customers.Region, Customers.PostalCode, Customers.Country, [FirstName] & "" "" & [LastName] AS Salesperson, Orders.OrderID, Orders.OrderDate, Orders.RequiredDate, Orders.ShippedDate, Shippers.CompanyName as ShippedCompanyName, [Order Details].ProductID, Products.ProductName, [Order Details].UnitPrice, [Order Details].Quantity, [Order Details].Discount, CCur([Order Details].[UnitPrice]*[Quantity]*(1-[Discount])/100)*100 AS ExtendedPrice, Orders.Freight "
        sSQL = sSQL & " FROM Shippers INNER JOIN (Products INNER JOIN ((Employees INNER JOIN (Customers INNER JOIN Orders ON Customers.CustomerID = Orders.CustomerID) ON Employees.EmployeeID = Orders.EmployeeID) INNER JOIN [Order Details] ON Orders.OrderID = [Order Details].OrderID) ON Products.ProductID = [Order Details].ProductID) ON Shippers.ShipperID = Orders.ShipVia WHERE Orders.OrderID>11072;"

        ' No ORDER BY is given; a header is printed each time OrderId differs from the previous
        ' row's, so an order's lines are grouped only as far as they arrive together.
        sqlCmd = New OleDbCommand(sSQL, m_db)
        da.SelectCommand = sqlCmd
        da.Fill(dt)

        'Close the database connection
        CloseAccessDatabase()

        iRecordCount = 0

        ' Marks that no order is open yet, so the first order change prints no footer.
        bFirstRecord = True
        For Each dr In dt.Rows
            iRecordCount = iRecordCount + 1
            'Check to see if we are printing a new order - new order ID number
            If IIf(dr.IsNull("OrderId") = False, dr("OrderId"), "") <> sOrderId Then
                ' On each later change the previous order is closed with its totals and a page
                ' break, so every invoice starts on its own page.
                If bFirstRecord Then
                    bFirstRecord = False
                Else
                    'print the subtotal section
                    orderSection = m_objReport.Section("OrderFooter")
                    orderSection.Clear()
                    ' "$##,##0.00" turns 1234.5 into "$1,234.50".
                    orderSection.Field("txtSubtotal").Value = DBFormat(lSubtotal, "$##,##0.00")
                    orderSection.Field("txtFreight").Value = DBFormat(lFreight, "$##,##0.00")
                    orderSection.Field("txtTotal").Value = DBFormat(lSubtotal + lFreight, "$##,##0.00")
                    orderSection = Nothing
                    m_objReport.PrintSection("OrderFooter")

                    'Page Break
                    m_objReport.PrintNewPage()
                End If

                'print the OrderHeader section
                orderSection = m_objReport.Section("OrderHeader")
                orderSection.Clear()
                orderSection.Field("txtShipName").Value = IIf(dr.IsNull("ShipName") = False, dr("ShipName"), "")
                orderSection.Field("txtShipAddress").Value = IIf(dr.IsNull("ShipAddress") = False, dr("ShipAddress"), "")
                ' With a null region the line is city, two spaces, postal code; otherwise city,
                ' one space, region, two spaces, postal code, such as "Seattle WA  98124".
                If dr.IsNull("ShipRegion") Then
                    orderSection.Field("txtCityStateZip").Value = IIf(dr.IsNull("ShipCity") = False, dr("ShipCity"), "") & "  " & IIf(dr.IsNull("ShipPostalCode") = False, dr("ShipPostalCode"), "")
                Else
                    orderSection.Field("txtCityStateZip").Value = IIf(dr.IsNull("ShipCity") = False, dr("ShipCity"), "") & " " & IIf(dr.IsNull("ShipRegion") = False, dr("ShipRegion"), "") & "  " & IIf(dr.IsNull("ShipPostalCode") = False, dr("ShipPostalCode"), "")
                End If
                orderSection.Field("txtShipCountry").Value = IIf(dr.IsNull("ShipCountry") = False, dr("ShipCountry"), "")

                orderSection.Field("txtCompanyName").Value = IIf(dr.IsNull("CompanyName") = False, dr("CompanyName"), "")
                orderSection.Field("txtCompanyAddress").Value = IIf(dr.IsNull("Address") = False, dr("Address"), "")
                ' The same layout rule as the shipping address, applied to the customer's billing
                ' address.
                If dr.IsNull("Region") Then
                    orderSection.Field("txtCompanyCityStateZip").Value = IIf(dr.IsNull("City") = False, dr("City"), "") & "  " & IIf(dr.IsNull("PostalCode") = False, dr("PostalCode"), "")
                Else
                    orderSection.Field("txtCompanyCityStateZip").Value = IIf(dr.IsNull("City") = False, dr("City"), "") & " " & IIf(dr.IsNull("Region") = False, dr("Region"), "") & "  " & IIf(dr.IsNull("PostalCode") = False, dr("PostalCode"), "")
                End If
                orderSection.Field("txtCompanyCountry").Value = IIf(dr.IsNull("Country") = False, dr("Country"), "")

                orderSection.Field("txtOrderId").Value = IIf(dr.IsNull("OrderID") = False, dr("OrderID"), "")
                orderSection.Field("txtCustomerId").Value = IIf(dr.IsNull("CustomerID") = False, dr("CustomerID"), "")
                orderSection.Field("txtSalesPerson").Value = IIf(dr.IsNull("Salesperson") = False, dr("Salesperson"), "")
                orderSection.Field("txtOrderDate").Value = IIf(dr.IsNull("OrderDate"), "", DBFormat(dr.Item("OrderDate"), "MM/dd/yyyy"))
                orderSection.Field("txtRequiredDate").Value = IIf(dr.IsNull("RequiredDate"), "", DBFormat(dr.Item("RequiredDate"), "MM/dd/yyyy"))
                orderSection.Field("txtShippedDate").Value = IIf(dr.IsNull("ShippedDate"), "", DBFormat(dr.Item("ShippedDate"), "MM/dd/yyyy"))
                orderSection.Field("txtShippersName").Value = IIf(dr.IsNull("ShippedCompanyName") = False, dr("ShippedCompanyName"), "")
                orderSection = Nothing
                ' The header is printed before the totals reset, so the footer above already used
                ' the previous order's totals.
                m_objReport.PrintSection("OrderHeader")

                ' Totals are reset after the new header is printed and before this row's amounts
                ' are taken below.
                lSubtotal = 0
                lFreight = 0

                'Set the current OrderID field to this new value
                sOrderId = IIf(dr.IsNull("OrderId") = False, dr("OrderId"), "")
            End If

            'Print some detail information from the report
            orderSection = m_objReport.Section("OrderDetail")
            orderSection.Clear()
            orderSection.Field("txtProductId").Value = IIf(dr.IsNull("ProductID") = False, dr("ProductID"), "")
            orderSection.Field("txtProductName").Value = IIf(dr.IsNull("ProductName") = False, dr("ProductName"), "")
            ' A null quantity is shown as "0" rather than an empty string.
            orderSection.Field("txtQuantity").Value = IIf(dr.IsNull("Quantity") = False, dr("Quantity"), "0")
            orderSection.Field("txtUnitPrice").Value = DBFormat(IIf(dr.IsNull("UnitPrice") = False, dr("UnitPrice"), "0"), "$##,##0.00")
            ' The "0%" format multiplies by 100, so a discount of 0.15 prints as "15%".
            orderSection.Field("txtDiscount").Value = DBFormat(IIf(dr.IsNull("Discount") = False, dr("Discount"), "0"), "0%")
            orderSection.Field("txtExtendedPrice").Value = DBFormat(IIf(dr.IsNull("ExtendedPrice") = False, dr("ExtendedPrice"), "0"), "$##,##0.00")
            ' Lines of 151.20 and 3.33 give a subtotal of 154.53; a null ExtendedPrice adds "0",
            ' converted to zero.
            lSubtotal = lSubtotal + IIf(dr.IsNull("ExtendedPrice") = False, dr("ExtendedPrice"), "0")
            ' Every row of an order repeats its freight, so it is taken once, not added up.
            lFreight = IIf(dr.IsNull("Freight") = False, dr("Freight"), "0")

            'print the section
            m_objReport.PrintSection("OrderDetail")

            'Release the reference to the section
            orderSection = Nothing
        Next

        ' The loop prints a footer only when the next order starts, so the last order's footer is
        ' printed here; an empty result prints only the page header.
        If Not bFirstRecord Then
            'print the subtotal section
            orderSection = m_objReport.Section("OrderFooter")
            orderSection.Clear()
            orderSection.Field("txtSubtotal").Value = DBFormat(lSubtotal, "$##,##0.00")
            orderSection.Field("txtFreight").Value = DBFormat(lFreight, "$##,##0.00")
            orderSection.Field("txtTotal").Value = DBFormat(lSubtotal + lFreight, "$##,##0.00")
            orderSection = Nothing
            m_objReport.PrintSection("OrderFooter")
        End If


        'Display the PDF file to the user
        m_objReport.EndReport()
    End Sub
    ''' <summary>
    ''' Returns an empty string for a database null; otherwise Strings.Format applies the pattern,
    ''' e.g. "MM/dd/yyyy" gives a date in month 3, day 5 as "03/05/" followed by the four-digit
    ''' year.
    ''' </summary>
    Private Function DBFormat(ByVal exp As Object, ByVal style As String) As String
        If IsDBNull(exp) Then
            DBFormat = ""
        Else
            DBFormat = Strings.Format(exp, style)
        End If
    End Function
    ''' <summary>
    ''' Swaps a database null for an empty string; any other value is returned as it is, not
    ''' converted to text.
    ''' </summary>
    Private Function ChkNull(ByVal f As Object) As Object
        If IsDBNull(f) Then
            ChkNull = ""
        Else
            ChkNull = f
        End If
    End Function
    ''' <summary>
    ''' Counts vbCrLf breaks and adds one. For "a", vbCrLf, "b", vbCrLf, "c": breaks found at 2 and
    ''' 5, the search from 7 finds none, and the result is 3. An empty string gives 1, and a
    ''' trailing vbCrLf counts as one more line.
    ''' </summary>
    Public Function CalcNumLines(ByVal sValue As String) As Short
        Dim iStartPos As Short
        Dim iCRLF As Short
        Dim nNumLinesFound As Short
        iStartPos = 1
        iCRLF = 0
        nNumLinesFound = 0
        Do
            iCRLF = InStr(iStartPos, sValue, vbCrLf)
            iStartPos = iCRLF + 2
            nNumLinesFound = nNumLinesFound + 1
        Loop While (iCRLF > 0)
        CalcNumLines = nNumLinesFound
    End Function
    ''' <summary>
    ''' Late-bound on the field object: Top grows by (nNumLines − 1) × Height, so one line leaves it
    ''' unchanged, and each call shifts the field from wherever its Top now is.
    ''' </summary>
    Public Sub CalcFieldTop(ByRef fld As Object, ByRef nNumLines As Short)
        fld.Top = fld.Top + ((nNumLines - 1) * fld.Height)
    End Sub
End Class
