''' <summary>
''' Each test starts the built program, types its answers at the prompts through standard input
''' and reads back what it printed.
''' </summary>
Public Class JobTests

    Private Const Closing As String = "Thank you for choosing Commission Compute 1.1"

    ''' <summary>
    ''' Runs the program with the given answers, one a line, and returns all it printed. A script
    ''' that leaves the program waiting ends it after a short wait and fails the test.
    ''' </summary>
    Private Shared Function Run(ByVal ParamArray answers() As String) As String
        Dim start As New ProcessStartInfo("dotnet")
        start.ArgumentList.Add(Path.Combine(AppContext.BaseDirectory, "CommissionCompute1.dll"))
        start.RedirectStandardInput = True
        start.RedirectStandardOutput = True
        start.UseShellExecute = False
        Using program As Process = Process.Start(start)
            ' Output is read asynchronously before any input is written, so a full output pipe
            ' cannot stall the program while the test is still writing its answers.
            Dim output = program.StandardOutput.ReadToEndAsync()
            ' A trailing line feed ends the last answer too, so the final prompt receives a
            ' complete line rather than waiting for one.
            program.StandardInput.Write(String.Join(vbLf, answers) & vbLf)
            ' Closing standard input makes the script everything the program will ever receive, so
            ' an extra prompt shows up as a timeout below instead of hanging the test run.
            program.StandardInput.Close()
            ' Fifteen seconds; Kill(True) also ends any child processes the program started.
            If Not program.WaitForExit(15000) Then
                program.Kill(True)
                Assert.Fail("The program still waited for input after the script ended.")
            End If
            ' Line endings become line feeds, so the expected strings, which all use vbLf, match
            ' on every platform.
            Return output.Result.Replace(vbCrLf, vbLf)
        End Using
    End Function

    ''' <summary>Answers 1, the number of sales persons, then menu 1 with each record's four answers.</summary>
    Private Shared Function Entered(ByVal ParamArray records()() As String) As List(Of String)
        Dim answers As New List(Of String) From {"1", records.Length.ToString(), "1", "1"}
        ' Each record gives its four answers in prompt order: employee ID, last name, first name
        ' and sales, as the displayed rows "11, Smith, John, 5000" show.
        For Each record In records
            answers.AddRange(record)
        Next
        Return answers
    End Function

    ''' <summary>Menu 12, then 5 to leave and Enter at the closing prompt.</summary>
    Private Shared ReadOnly Leave() As String = {"12", "5", ""}

    ''' <summary>
    ''' The caller's list is changed in place; the extra answers and then Leave are appended, so
    ''' every script ends at the closing prompt.
    ''' </summary>
    Private Shared Function Run(ByVal answers As List(Of String), ByVal ParamArray more() As String) As String
        answers.AddRange(more)
        answers.AddRange(Leave)
        Return Run(answers.ToArray())
    End Function

    ''' <summary>
    ''' Counts non-overlapping occurrences from the length lost by removing them: a 20-character
    ''' text holding a 3-character part twice shrinks to 14, and (20 - 14) \ 3 = 2.
    ''' </summary>
    Private Shared Function Count(ByVal text As String, ByVal part As String) As Integer
        Return (text.Length - text.Replace(part, "").Length) \ part.Length
    End Function

    <Fact>
    Public Sub Job1_FiveLeavesAtOnceAndANonNumberRuns()
        ' A 5 at the first prompt goes straight to the closing prompt without showing the menu.
        Dim leaving = Run("5", "")
        Assert.Contains(Closing, leaving)
        Assert.DoesNotContain("Main Menu", leaving)

        ' A non-number at the first prompt is replaced by 1, which opens the menu.
        Dim running = Run("x", "1", "12", "5", "")
        Assert.Contains("Input value modified to 1", running)
        Assert.Contains("Main Menu", running)
        Assert.Contains(Closing, running)
    End Sub

    <Fact>
    Public Sub Job2_WholeNumberSizesRecordsAndTextOrZeroSetsTwo()
        ' Three records are requested and menu 4 displays before anything is entered, so the third
        ' row shows ID 0 and an empty name.
        Dim three = Run("1", "3", "4", "12", "5", "")
        Assert.Contains("3.) 0" & vbTab & ", ", three)

        ' Both a non-number and zero give the same two-record default.
        For Each wrong In {"abc", "0"}
            Dim two = Run("1", wrong, "4", "12", "5", "")
            Assert.Contains("Input modified to 2", two)
            Assert.Contains("2.) 0" & vbTab & ", ", two)
            Assert.DoesNotContain("3.) ", two)
        Next
    End Sub

    <Fact>
    Public Sub Jobs3To6_EnterComputeAndDisplay()
        ' The expected salaries fit a base of 200 plus 9% of sales: 200 + 0.09 × 5000 = 650 and
        ' 200 + 0.09 × 12000 = 1280.
        Dim output = Run(Entered({"11", "Smith", "John", "5000"}, {"22", "Doe", "Jane", "12000"}), "2", "4")
        Assert.Contains("Please enter Sales for entry #2: ", output)
        Assert.Contains("1.) 11" & vbTab & "Smith, John" & vbTab & "5000" & vbTab & vbTab & "650" & vbLf, output)
        Assert.Contains("2.) 22" & vbTab & "Doe, Jane" & vbTab & "12000" & vbTab & vbTab & "1280" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Job5_TallyCountsEachSalaryOnceInItsRange()
        ' Salaries 200, 290, 650 and 1280; tallying twice must not double the counts.
        Dim output = Run(Entered({"1", "A", "A", "0"}, {"2", "B", "B", "1000"}, {"3", "C", "C", "5000"}, {"4", "D", "D", "12000"}),
                         "2", "3", "3", "5")
        ' Sales of 0 and 1000 give salaries 200 and 290, which both fall in the first range.
        Assert.Contains(vbTab & "200 to under 300" & vbTab & "2" & vbLf, output)
        Assert.Contains(vbTab & "600 to under 700" & vbTab & "1" & vbLf, output)
        Assert.Contains(vbTab & "1000    and over" & vbTab & "1" & vbLf, output)
        ' Three of the nine ranges hold a salary, so six range lines end in a zero count.
        Assert.Equal(6, Count(output, vbTab & "0" & vbLf))
    End Sub

    <Fact>
    Public Sub Job5_SalariesBelowTheFirstBoundAreCountedInNoRange()
        ' Menu 3 before menu 2 tallies salaries that are still 0.
        Dim output = Run(Entered({"1", "A", "A", "5000"}, {"2", "B", "B", "12000"}), "3", "5")
        ' Without menu 2 every salary is still 0, below the 200 bound, so even the top range stays
        ' empty.
        Assert.Contains(vbTab & "1000    and over" & vbTab & "0" & vbLf, output)
        ' All nine ranges show a zero count.
        Assert.Equal(9, Count(output, vbTab & "0" & vbLf))
    End Sub

    <Fact>
    Public Sub Job7_DisplayShowsTheNineRangeLabels()
        Dim output = Run("1", "1", "5", "12", "5", "")
        For Each bound In {200, 300, 400, 500, 600, 700, 800, 900}
            ' The default ranges step by 100, from 200 to 1000.
            Assert.Contains(vbTab & bound & " to under " & (bound + 100) & vbTab & "0" & vbLf, output)
        Next
        Assert.Contains(vbTab & "1000    and over" & vbTab & "0" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Job8_EditReplacesTheRecordShownAndRecomputesSalaries()
        ' No menu 2 follows the edit, so the 290 shown for the new record proves that editing
        ' recomputes salaries.
        Dim output = Run(Entered({"1", "A", "A", "5000"}, {"2", "B", "B", "5000"}, {"3", "C", "C", "5000"}),
                         "6", "1", "2", "2", "1", "9", "New", "Name", "1000", "3", "4")
        Assert.Contains("Warning This will erase any previous data for record #2", output)
        Assert.Contains("Please enter Employee ID for entry #2: ", output)
        Assert.Contains("1.) 1" & vbTab & "A, A" & vbTab & "5000" & vbTab & vbTab & "650" & vbLf, output)
        ' 200 + 0.09 × 1000 = 290.
        Assert.Contains("2.) 9" & vbTab & "New, Name" & vbTab & "1000" & vbTab & vbTab & "290" & vbLf, output)
        Assert.Contains("3.) 3" & vbTab & "C, C" & vbTab & "5000" & vbTab & vbTab & "650" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Job9_EditedRangesRelabelAndRetally()
        ' Menu 7 takes eight new bounds, 0 to 4000 in steps of 500, before the salaries are
        ' computed, tallied and displayed.
        Dim output = Run(Entered({"1", "A", "A", "5000"}, {"2", "B", "B", "12000"}),
                         "7", "0", "500", "1000", "1500", "2000", "2500", "3000", "3500", "4000", "2", "3", "5")
        ' Salary 650 falls between 500 and 1000, and salary 1280 falls between 1000 and 1500.
        Assert.Contains(vbTab & "500 to under 1000" & vbTab & "1" & vbLf, output)
        Assert.Contains(vbTab & "1000 to under 1500" & vbTab & "1" & vbLf, output)
        ' The top label is padded differently from the default "1000    and over" label.
        Assert.Contains(vbTab & "   4000 and over  " & vbTab & "0" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Job10_BaseSalaryNeedsThePasscode()
        ' The first attempt uses a wrong passcode and is rejected; the second is accepted, and the
        ' last base entered, 400, gives 400 + 0.09 × 5000 = 850.
        Dim output = Run(Entered({"1", "A", "A", "5000"}),
                         "8", "1", "8", "112283", "300", "1", "400", "5", "2", "4")
        Assert.Contains("Sorry passcode entered invalid", output)
        Assert.Contains("New Base Salary: 400", output)
        Assert.Contains("1.) 1" & vbTab & "A, A" & vbTab & "5000" & vbTab & vbTab & "850" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Job11_CommissionRateNeedsThePasscode()
        ' A rate of 0.1 gives 200 + 0.1 × 5000 = 700.
        Dim output = Run(Entered({"1", "A", "A", "5000"}),
                         "9", "1", "9", "112283", "0.1", "5", "2", "4")
        Assert.Contains("Sorry passcode entered invalid", output)
        Assert.Contains("1.) 1" & vbTab & "A, A" & vbTab & "5000" & vbTab & vbTab & "700" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Job12_NewPasscodeReplacesTheOld()
        ' Menu 10 sets a new passcode with the old one, so the old passcode is then rejected once
        ' and the new one opens menu 8.
        Dim output = Run("1", "1", "10", "112283", "4321", "5", "8", "112283", "8", "4321", "250", "5", "12", "5", "")
        Assert.Equal(1, Count(output, "Sorry passcode entered invalid"))
        Assert.Contains("New Base Salary: 250", output)
    End Sub

    <Fact>
    Public Sub Job13_ChangingTheCountClearsAndResizes()
        ' Menu 11 with a count of 3 discards the entered record, and menu 4 then shows three empty
        ' rows with zero sales and salary.
        Dim output = Run(Entered({"1", "A", "A", "5000"}), "2", "11", "1", "3", "4")
        Assert.DoesNotContain("A, A", output)
        Assert.Equal(3, Count(output, vbTab & ", " & vbTab & "0" & vbTab & vbTab & "0" & vbLf))
    End Sub

    <Fact>
    Public Sub Job14_ExitReturnsOnOneAndLeavesOnFive()
        ' The first 12 is answered with 1 and returns to the menu; the second is answered with 5
        ' and leaves, so both prompts appear twice.
        Dim output = Run("1", "1", "12", "1", "12", "5", "")
        Assert.Equal(2, Count(output, "Enter 1 to return to menu or 5 to exit:"))
        Assert.Equal(2, Count(output, "Enter choice:"))
        ' Nothing follows the closing prompt.
        Assert.EndsWith("Strike Enter to close" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Jobs15And16_HiddenChoicesSortByIdAndBySales()
        ' Choices 66 and 77 sort the records by ID and by sales and display them, in that order.
        Dim output = Run(Entered({"30", "A", "A", "2000"}, {"10", "B", "B", "3000"}, {"20", "C", "C", "1000"}), "66", "77")
        Dim byId = output.IndexOf("1.) 10" & vbTab & "B, B")
        Assert.True(byId > 0)
        Assert.True(output.IndexOf("2.) 20" & vbTab & "C, C", byId) > byId)
        Assert.True(output.IndexOf("3.) 30" & vbTab & "A, A", byId) > byId)
        ' The sales-ordered listing must come after the ID-ordered one, and its rows follow in
        ' ascending sales.
        Dim bySales = output.IndexOf("1.) 20" & vbTab & "C, C" & vbTab & "1000")
        Assert.True(bySales > byId)
        Assert.True(output.IndexOf("2.) 30" & vbTab & "A, A" & vbTab & "2000", bySales) > bySales)
        Assert.True(output.IndexOf("3.) 10" & vbTab & "B, B" & vbTab & "3000", bySales) > bySales)
    End Sub

    <Fact>
    Public Sub Job17_BadEntriesWarnAndReturnToTheMainMenu()
        ' 99999999999 lies beyond the Integer maximum of 2147483647, which produces the overflow
        ' message.
        Dim output = Run("1", "1", "abc", "99999999999", "6", "2", "5", "1", "7", "99", "6", "x", "12", "5", "")
        Assert.Contains("Message: You must enter a decimal or integer number", output)
        Assert.Contains("Type   : Overflow (e.g. double into int)", output)
        Assert.Contains("Type   : Index out of range (e.g. Subscript > array)", output)
        Assert.Contains("Sorry selection entered invalid.", output)
        ' Four bad entries each print the warning once.
        Assert.Equal(4, Count(output, "Warning: Exception caught"))
        ' Each warning returns to the main menu, which is shown six times in all.
        Assert.Equal(6, Count(output, vbTab & "Main Menu"))
    End Sub

End Class
