Imports aitextrapi_object_reports
Imports Xunit

Public Class StylesTests
    ''' <summary>
    ''' The fixture holds two paragraphs with style id 1, one with id 3, and one character span with
    ''' id 11 inside the first paragraph, so the tests can check counts and whether nearby styles
    ''' are left alone.
    ''' </summary>
    Private Const Text As String = "<Text><p id=""1"">Install the <cs id=""11"">product</cs>.</p><p id=""1"">Run setup.</p><p id=""3"">Note</p></Text>"

    Private Function Run(performReplace As Boolean, styleType As String, findStyle As String, removeStyle As Boolean, replaceStyle As String,
                         Optional findText As String = "", Optional exact As Boolean = False, Optional matchCase As Boolean = False) As (Found As Boolean, Count As Integer, Output As String)
        ' Seeding the output with a marker shows whether the call wrote to it; a check-only run is
        ' expected to leave the marker in place.
        Dim output As String = "unchanged"
        Dim found As Boolean
        Dim count As Integer
        ' The results come back through output, found and count, and are packed into a tuple for
        ' the assertions.
        Styles.FindAndReplaceStyles(performReplace, Text, output, styleType, findStyle, removeStyle, replaceStyle, findText, exact, matchCase, found, count)
        Return (found, count, output)
    End Function

    <Fact>
    Public Sub CheckOnlyFindsAStyleAndChangesNothing()
        ' With performReplace False, style 3 is reported as found but the count stays 0 and the
        ' output keeps the marker.
        Dim result = Run(False, "PARA", "3", False, "")
        Assert.True(result.Found)
        Assert.Equal(0, result.Count)
        Assert.Equal("unchanged", result.Output)
        Assert.False(Run(False, "CHAR", "12", False, "").Found)
    End Sub

    <Fact>
    Public Sub ParagraphStyleIsReplaced()
        ' Both id 1 paragraphs become id 5, giving a count of 2, while the id 3 paragraph and the
        ' id 11 span stay as they were.
        Dim result = Run(True, "PARA", "1", False, "5")
        Assert.Equal(2, result.Count)
        Assert.Equal("<Text><p id=""5"">Install the <cs id=""11"">product</cs>.</p><p id=""5"">Run setup.</p><p id=""3"">Note</p></Text>", result.Output)
    End Sub

    <Fact>
    Public Sub CharacterStyleIsRemovedAndItsTextUnwrapped()
        ' Removing the character style drops the cs tags but keeps their text, so "product" stays
        ' in the sentence.
        Dim result = Run(True, "CHAR", "11", True, "")
        Assert.True(result.Found)
        Assert.Equal(1, result.Count)
        Assert.Equal("<Text><p id=""1"">Install the product.</p><p id=""1"">Run setup.</p><p id=""3"">Note</p></Text>", result.Output)
    End Sub

    ''' <summary>
    ''' Exact compares the whole span text and partial looks for a substring. For example, "prod"
    ''' fails when exact is set, passes as a partial match, and "PROD" passes only when matchCase is
    ''' off.
    ''' </summary>
    <Theory>
    <InlineData("product", True, True, True)>
    <InlineData("Product", True, True, False)>
    <InlineData("Product", True, False, True)>
    <InlineData("prod", True, False, False)>
    <InlineData("prod", False, True, True)>
    <InlineData("PROD", False, True, False)>
    <InlineData("PROD", False, False, True)>
    Public Sub MatchTextIsExactOrPartialWithOrWithoutCase(findText As String, exact As Boolean, matchCase As Boolean, expected As Boolean)
        Assert.Equal(expected, Run(False, "CHAR", "11", False, "", findText, exact, matchCase).Found)
    End Sub
End Class
