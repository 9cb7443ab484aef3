' Runs the program through its own start, Sub Main, typing the given lines at its prompts.
Public Class CalculatorTests

    ''' <summary>
    ''' Feeds the lines, joined by line feeds, to the program's entry point as console input and
    ''' returns everything it wrote. The trailing line feed lets the last line be read as a full
    ''' line.
    ''' </summary>
    Private Shared Function Run(ParamArray lines As String()) As String
        Dim output As New StringWriter()
        Dim oldIn = Console.In, oldOut = Console.Out
        Console.SetIn(New StringReader(String.Join(vbLf, lines) & vbLf))
        Console.SetOut(output)
        Try
            Assembly.Load("ConsoleApplication1").EntryPoint.Invoke(Nothing, Nothing)
        Finally
            ' Restoring in Finally keeps later tests from reading or writing through the
            ' redirected console, even if the program throws.
            Console.SetIn(oldIn)
            Console.SetOut(oldOut)
        End Try
        Return output.ToString()
    End Function

    Private Shared Function Count(text As String, part As String) As Integer
        ' Removing every match shortens the text by matches times the part's length, so "abab"
        ' with "ab" gives (4 - 0) \ 2 = 2 non-overlapping matches.
        Return (text.Length - text.Replace(part, "").Length) \ part.Length
    End Function

    <Theory>
    <InlineData("3", "+", "4", "3+4=7")>
    <InlineData("9", "-", "12", "9-12=-3")>
    <InlineData("6", "*", "7", "6*7=42")>
    <InlineData("7", "/", "2", "7/2=3.5")>
    <InlineData("7", "/", "0", "7/0=Infinity")>
    <InlineData("123456", "*", "654321", "123456*654321=80779853376")>
    <InlineData("2000000000", "+", "2000000000", "2000000000+2000000000=4000000000")>
    Public Sub CalculatesEachOperation(first As String, oper As String, second As String, expected As String)
        Dim output = Run(first, oper, second, "")
        ' The surrounding newlines require the result to be a whole output line, not part of one.
        Assert.Contains(Environment.NewLine & expected & Environment.NewLine, output)
    End Sub

    <Fact>
    Public Sub AsksAgainAfterWrongInput()
        Dim output = Run("abc", "1.5", "", "6", "", "x", "*/", "seven", "7", "")
        ' Counts the rejection messages rather than checking their order.
        Assert.Equal(4, Count(output, "ERROR! Please input a number."))
        Assert.Equal(2, Count(output, "Error! Please enter an arithmetic operation"))
        Assert.Contains("6*7=42", output)
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData(" ")>
    Public Sub GoesOnAfterROrREndsOtherwise(ending As String)
        Dim output = Run("1", "+", "1", "r", "2", "+", "2", "R", "3", "+", "3", ending, "4")
        ' Only three first-number prompts appear, because the final ending input stops the program
        ' before "4" is read.
        Assert.Equal(3, Count(output, "Please input your first number."))
        Assert.Contains("3+3=6", output)
        ' The program must stop right after its last prompt.
        Assert.EndsWith("Press R to do another calculation. Press Enter to terminate." & Environment.NewLine, output)
    End Sub

End Class
