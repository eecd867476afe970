Imports AuthorIT.Extensibility
Imports Xunit

Public Class CsvTests

    <Fact>
    Public Sub AppendCSVQuotesEveryFieldAndDoublesQuotes()
        Using h As New Harness
            Dim plugin = h.NewPlugin(New AitApplicationProxy)
            plugin.SetupCSVFile(h.ReportFile)
            plugin.AppendCSV("He said ""hi""")
            plugin.AppendCSV("a,b")
            plugin.AppendCSV("")
            ' Ends the first row; the two fields appended after it make the second row.
            plugin.WriteLineToCSVFile()
            plugin.AppendCSV("")
            plugin.AppendCSV("x")
            plugin.WriteLineToCSVFile()
            Assert.True(plugin.WriteToCSVFile())

            ' Each field is put in quotes and its own quotes are doubled, so He said "hi" becomes
            ' "He said ""hi""". An empty field becomes a bare pair of quotes.
            Assert.Equal({"""He said """"hi"""""",""a,b"",""""", """"",""x"""}, IO.File.ReadAllLines(h.ReportFile))
        End Using
    End Sub
End Class
