''' <summary>
''' Runs an interactive console calculator that reads an integer, an operator and a second integer,
''' then prints the result. Each input is asked for again until it is valid, and end of input ends
''' Main. Entering R jumps back to Start for another calculation.
''' </summary>
Module Module1
    Sub Main()
        Console.WriteLine("Thanks for using Morgan's Command Prompt Calculator.")
Start:  Console.WriteLine("Please input your first number.")
        Dim Num1 As String = Console.ReadLine
        Dim FNum As Integer
        ' TryParse fails on decimals and on values outside the Int32 range.
        While Int32.TryParse(Num1, FNum) = False
            ' At end of input ReadLine returns Nothing, which TryParse rejects, so exiting here
            ' avoids an endless loop.
            If Num1 Is Nothing Then Exit Sub
            Beep()
            Console.WriteLine("ERROR! Please input a number.")
            Num1 = Console.ReadLine
        End While

        Console.WriteLine("Which arithmetic operation would you like to use? (+,-,/,*)")
        Dim Oper As String = Console.ReadLine
        ' Only the first character counts, so "+x" is read as "+". Empty input gives "" and is
        ' asked for again.
        Dim OperT As String = Left(Oper, 1)

        Do Until OperT = "+" Or OperT = "-" Or OperT = "/" Or OperT = "*"
            If Oper Is Nothing Then Exit Sub
            Console.WriteLine("Error! Please enter an arithmetic operation")
            Oper = Console.ReadLine
            OperT = Left(Oper, 1)
        Loop

        Console.WriteLine("Please input your second number.")
        Dim Num2 As String = Console.ReadLine
        Dim SNum As Integer
        While Int32.TryParse(Num2, SNum) = False
            If Num2 Is Nothing Then Exit Sub
            Console.WriteLine("ERROR! Please input a number.")
            Num2 = Console.ReadLine
        End While

        Dim answer As Double

        ' Converting one operand to Double first makes the whole sum Double, so 2147483647 + 1
        ' gives 2147483648 instead of an Int32 overflow.
        If OperT = "+" Then
            answer = CDbl(FNum) + SNum
        ElseIf OperT = "-" Then
            answer = CDbl(FNum) - SNum
        ElseIf OperT = "/" Then
            ' VB's / always yields Double, so 7 / 2 gives 3.5, and a zero divisor gives Infinity
            ' or NaN rather than an exception.
            answer = FNum / SNum
        ElseIf OperT = "*" Then
            answer = CDbl(FNum) * SNum
        End If

        Console.WriteLine(FNum & OperT & SNum & "=" & answer)

        Console.WriteLine("Press R to do another calculation. Press Enter to terminate.")
        Dim Ans As String = Console.ReadLine
        ' Upper-casing lets "r" repeat too.
        Ans = UCase(Ans)
        ' Any answer other than R falls through to the end of Main, so the program ends.
        If Ans = "R" Then
            GoTo Start
        ElseIf Ans = " " Then
            Reset()
        End If


    End Sub

End Module
