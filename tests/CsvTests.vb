Imports AuthorIT.Extensibility
Imports Xunit

Public Class CsvTests

    <Fact>
    Public Sub AppendCSVQuotesEveryFieldAndDoublesQuotes()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        aitextrapi_object_reports.Logs.LogDir = folder
        aitextrapi_object_reports.Logs.strLogFileName = "/test.log"
        Dim plugin As New aitextrapi_object_reports.aitextrapi_object_reports(New AitApplicationProxy)
        Dim file = IO.Path.Combine(folder, "report.csv")

        plugin.SetupCSVFile(file)
        plugin.AppendCSV("He said ""hi""")
        plugin.AppendCSV("a,b")
        plugin.AppendCSV("")
        plugin.WriteLineToCSVFile()
        plugin.AppendCSV("")
        plugin.AppendCSV("x")
        plugin.WriteLineToCSVFile()
        Assert.True(plugin.WriteToCSVFile())

        Assert.Equal({"""He said """"hi"""""",""a,b"",""""", """"",""x"""}, IO.File.ReadAllLines(file))
    End Sub
End Class
