Imports System.Text
Imports Xunit

''' <summary>
''' The page's jobs, each requested from the started page.
''' </summary>
Public Class PageTests
    Implements IClassFixture(Of PageServer)

    Private ReadOnly m_page As PageServer

    Public Sub New(ByVal page As PageServer)
        m_page = page
    End Sub

    Private Function Html(ByVal query As String) As String
        Return Encoding.UTF8.GetString(m_page.Request(query))
    End Function

    <Fact>
    Public Sub NoQueryStringSaysReportIsNotSpecified()
        Assert.Equal("Report is not specified!", Html(""))
    End Sub

    <Fact>
    Public Sub ValueThatIsNoNumberShowsErrorInLabel()
        Assert.Contains("<span id=""Label1"">Error occur on page, Error #:13, Description:", Html("?abc"))
    End Sub
End Class
