Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' The page's jobs, each requested from the started page.
''' </summary>
Public Class PageTests
    Implements IClassFixture(Of PageServer)

    ''' <summary>
    ''' xUnit creates one PageServer for the whole class and hands the same instance to each test's
    ''' constructor, so every test here talks to one started page.
    ''' </summary>
    Private ReadOnly m_page As PageServer

    Public Sub New(ByVal page As PageServer)
        m_page = page
    End Sub

    Private Function Html(ByVal query As String) As String
        Return Encoding.UTF8.GetString(m_page.Request(query))
    End Function

    ''' <summary>
    ''' The text of the PDF that the page answers, read by pdftotext; pages end with a form feed.
    ''' </summary>
    Private Function PdfText(ByVal query As String) As String
        ' Request fills contentType through its ByRef parameter with the response's Content-Type
        ' header.
        Dim contentType As String = Nothing
        Dim pdf As Byte() = m_page.Request(query, contentType)
        Assert.Equal("application/pdf", contentType)
        ' pdftotext reads from a file, so the bytes go to a temporary file first; the "-" argument
        ' sends the text to standard output.
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllBytes(file, pdf)
        ' -layout keeps each label beside its value on one line, which the Subtotal, Freight and
        ' Total patterns below depend on.
        Dim info As New ProcessStartInfo("pdftotext", "-layout " & file & " -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using pdftotext As Process = Process.Start(info)
            ' Reading all output before WaitForExit keeps the process from blocking on a full
            ' pipe.
            PdfText = pdftotext.StandardOutput.ReadToEnd()
            pdftotext.WaitForExit()
        End Using
        IO.File.Delete(file)
    End Function

    <Fact>
    Public Sub NoQueryStringSaysReportIsNotSpecified()
        Assert.Equal("Report is not specified!", Html(""))
    End Sub

    <Fact>
    Public Sub ValueThatIsNoNumberShowsErrorInLabel()
        Assert.Contains("<span id=""Label1"">Error occur on page, Error #:13, Description:", Html("?abc"))
    End Sub

    <Fact>
    Public Sub CustomerListHoldsEachCustomerWithTheFirstLineOfTheAddress()
        Dim text As String = PdfText("?1")
        For Each company As String In {"Anders Trading", "Blue Harbor Foods", "Casa Verde", "Dune Market", "Elm Street Grocers", "Fjord Fisk"}
            Assert.Contains(company, text)
        Next
        ' Only the first address line is printed: the first line "14 Quay Road" appears and the
        ' second line "Unit 3" does not.
        Assert.Contains("14 Quay Road", text)
        Assert.DoesNotContain("Unit 3", text)
    End Sub

    <Fact>
    Public Sub CustomersByCountryPrintEachCountryOnceAboveItsCustomers()
        Dim text As String = PdfText("?2")
        ' Each name must come after the previous one's position, and IndexOf equal to LastIndexOf
        ' means it occurs once; a missing name gives -1, which fails the first check.
        Dim last As Integer = -1
        For Each s As String In {"Germany", "Anders Trading", "Ireland", "Blue Harbor Foods", "Norway", "Fjord Fisk", "Spain", "Casa Verde", "USA", "Dune Market", "Elm Street Grocers"}
            Assert.True(text.IndexOf(s) > last, s & " is out of its place")
            Assert.Equal(text.IndexOf(s), text.LastIndexOf(s))
            last = text.IndexOf(s)
        Next
    End Sub

    <Fact>
    Public Sub EmployeesWhoReportToSomeoneShowTheirManager()
        Dim text As String = PdfText("?3")
        ' "." does not match a newline, so the manager must be on the line right after the
        ' employee's name.
        Assert.Matches("Brooks, Lee.*\n.*Reports To:\s+Avery, Dana", text)
        Assert.Matches("Chen, Mia.*\n.*Reports To:\s+Avery, Dana", text)
        Assert.Matches("Diaz, Sam.*\n.*Reports To:\s+Brooks, Lee", text)
        Assert.DoesNotContain("Sales Manager", text)
    End Sub

    <Fact>
    Public Sub InvoicesOfTheOrdersAbove11072EachOnItsPageWithItsSubtotal()
        ' Every page ends with a form feed, so three invoice pages split into four parts, the last
        ' one empty.
        Dim pages As String() = PdfText("?4").Split(ChrW(12))
        Assert.Equal(4, pages.Length)
        Assert.DoesNotContain("11070", String.Concat(pages))
        Assert.Contains("11073", pages(0))
        ' Subtotal 311.36 plus freight 12.50 gives the total 323.86.
        Assert.Matches("Subtotal:\s+\$311\.36", pages(0))
        Assert.Matches("Freight:\s+\$12\.50", pages(0))
        Assert.Matches("Total:\s+\$323\.86", pages(0))
        Assert.Contains("11074", pages(1))
        Assert.Matches("Subtotal:\s+\$24\.00", pages(1))
        Assert.Contains("11075", pages(2))
        Assert.Matches("Subtotal:\s+\$89\.75", pages(2))
    End Sub

    <Fact>
    Public Sub EveryPageHasTheHeaderWithTheDateAndANumberedFooter()
        Dim pages As String() = PdfText("?4").Split(ChrW(12))
        For i As Integer = 0 To 2
            Assert.Matches("Invoice\s+" & Regex.Escape(Date.Today.ToString("MM/dd/yyyy")), pages(i))
            ' \s*$ requires the page number to be the last text on the page.
            Assert.Matches("Page\s+" & (i + 1) & "\s*$", pages(i))
        Next
    End Sub

    <Fact>
    Public Sub NoPdfForANumberOutsideOneToFourOrALayoutThatCannotBeLoaded()
        ' A number outside one to four leaves the label empty and returns no PDF.
        Assert.Contains("<span id=""Label1""></span>", Html("?9"))
        ' A copy of src, with customers.vrd overwritten, becomes the WEBROOT of a second server on
        ' its own free port, so the shared page stays unchanged.
        Dim webRoot As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Process.Start("cp", "-r " & Path.Combine(PageServer.ProjectFolder(), "src") & " " & webRoot).WaitForExit()
        IO.File.WriteAllText(Path.Combine(webRoot, "customers.vrd"), "not a layout")
        Using page As New PageServer(webRoot)
            Dim contentType As String = Nothing
            Dim html As String = Encoding.UTF8.GetString(page.Request("?1", contentType))
            Assert.StartsWith("text/html", contentType)
            Assert.Contains("<span id=""Label1""></span>", html)
        End Using
        ' The copy is deleted after Using has stopped the server that serves it.
        Directory.Delete(webRoot, True)
    End Sub
End Class
