''' <summary>
''' Runs an interactive console program that keeps sales data for a chosen number of sales persons
''' in parallel arrays. It computes each salary as a base amount plus a commission share of sales,
''' and counts how many salaries fall into nine ranges. Main shows banners, asks whether to run,
''' sizes the arrays through InitializeArray, and then hands control to the menu loop in
''' ProgramBody, which owns the arrays and passes them to the entry, compute, tally, display, edit
''' and sort routines. Module-level fields hold the shared loop counter, the highest array index,
''' the run flag, the base salary, the commission rate and the passcode, so every routine reads and
''' changes the same values. Salaries and range totals are refreshed only when their menu options
''' are chosen, so data entry, option 2 and option 3 must run in that order for the totals to match.
''' </summary>
Module modCommissionCompute1
    Dim stzClose As String                                                                  'Unit Name---------------------Variable Name-----------------Data Format---------
    ''' <summary>
    ''' Shared by nearly every routine as its loop index, and read by EnterId, EnterLname,
    ''' EnterFname and EnterSales to number their prompts, so a routine that loops on it must not be
    ''' called from inside another loop on it.
    ''' </summary>
    Dim numCtr As Integer                                                                   'ProgramBody-------------------IncrementControlVariable-------WHole
    Dim numSlsprsn As Integer                                                               'ProgramBody-------------------Num-Sales-Persons---------------WHole
    ''' <summary>
    ''' Highest valid index of every per-person array, always one less than numSlsprsn; for 4
    ''' persons the arrays run from 0 to 3.
    ''' </summary>
    Dim numAryval As Integer                                                                'ProgramBody-------------------Array-Value--------------------WHole
    ''' <summary>
    ''' Run flag: ProgramBody keeps looping only while this is 1, and it is set by HeaderMessage and
    ''' ExitProg.
    ''' </summary>
    Dim numPrglp As Integer                                                                 'ProgramBody-------------------Program-Loop------------------WHole
    ''' <summary>
    ''' Read by ComputeSal on every salary computation and changed only through EditCommission.
    ''' </summary>
    Dim dblCmmsnrt As Double = 0.09                                                         'ProgramBody-------------------Commission-Rate----------------Decimal
    Dim dblBasert As Double = 200                                                           'ProgramBody-------------------Base-Rate-----------------------Decimal
    Dim numSlptm As Integer = 25                                                            'ProgramBody-------------------Sleep-Time---------------------WHole
    ''' <summary>
    ''' Passcode compared against input for menu options 8, 9 and 10 and replaced by EditPasscode.
    ''' </summary>
    Dim numGrantaccess As Integer = 112283                                                  'ProgramBody-------------------Grantaccess--------------------WHole

    Sub Main()
        SplashPage()
        HeaderMessage()
        ' Only an entry of 1, or input that failed conversion and was reset to 1, runs the
        ' program; any other number goes straight to the trailer.
        If numPrglp = 1 Then InitializeArray()
        If numPrglp = 1 Then ProgramBody()
        TrailerMessage()
    End Sub

    Sub SplashPage()
        For numCtr = 1 To 3
            Console.WriteLine(" ")
        Next
        Console.WriteLine("**************************************************************")
        Console.WriteLine("**************************************************************")
        Console.WriteLine("*****                                                    *****")
        Console.WriteLine("*****               Commission Compute 1.1               *****")
        Console.WriteLine("*****      By Jalviren Computing & Design Solutions     *****")
        Console.WriteLine("*****                                                    *****")
        Console.WriteLine("*****      Author: Sam Porter       Date: 11/19/2004     *****")
        Console.WriteLine("*****                                                    *****")
        Console.WriteLine("**************************************************************")
        Console.WriteLine("**************************************************************")
    End Sub

    Sub HeaderMessage()
        For numCtr = 1 To 2
            Console.WriteLine(" ")
        Next
        Try
            Console.WriteLine("Welcome to Commission Compute 1.1")
            Console.WriteLine("By Jalviren Computing & Design Solutions")
            Console.WriteLine("This program uses arrays to store sales person data")
            Console.WriteLine("Enter 1 to run Commission Compute 1.1 or 5 to exit: ")
            ' The line read is converted implicitly to Integer; text that is not a number raises
            ' InvalidCastException and a value too large raises OverflowException, and both
            ' handlers force the run flag to 1.
            numPrglp = Console.ReadLine()
        Catch clsOverflow As System.OverflowException
            errormsg("Overflow (e.g. double into int)", "Input value modified to 1")
            numPrglp = 1
        Catch clsInvalidCast As System.InvalidCastException
            errormsg("Invalid type (e.g. string into int)", "Input value modified to 1")
            numPrglp = 1
        End Try
    End Sub

    Sub InitializeArray()
        Console.WriteLine("Enter Number of Sales Persons: ")
        Try
            numSlsprsn = Console.ReadLine
            ' Any count below one, zero included, is rejected here and replaced with 2 by the
            ' handler below.
            If numSlsprsn < 0 Then Throw New NegNumException
            If numSlsprsn < 1 Then Throw New NegNumException
        Catch clsOverflow As System.OverflowException
            errormsg("Overflow (e.g. double into int)", "Input modified to 2")
            numSlsprsn = 2
        Catch clsInvalidCast As System.InvalidCastException
            errormsg("Invalid type (e.g. string into int)", "Input modified to 2")
            numSlsprsn = 2
        Catch clsNegv As NegNumException
            errormsg("Illegal negative (e.g. Employee < 0)", "Input modified to 2")
            numSlsprsn = 2
        End Try
        ' Derived after the Try so that every path, including each reset to 2, leaves a matching
        ' highest index.
        numAryval = numSlsprsn - 1
    End Sub

    Sub ProgramBody()
        ' Each per-person array holds numAryval + 1 elements, one per sales person, and index i of
        ' every array belongs to the same person.
        Dim aryOrder(numAryval) As Integer
        Dim arySpid(numAryval) As Integer
        Dim arySplname(numAryval), arySpfname(numAryval) As String
        Dim arySpsales(numAryval), arySpsalary(numAryval) As Double
        Dim mnu As Integer
        Dim paschk As Integer
        ' Nine counters, one per salary range, paired by index with the nine lower bounds below.
        Dim aryRngttl() As Integer = {0, 0, 0, 0, 0, 0, 0, 0, 0}
        Dim aryRngbounds() As Double = {200, 300, 400, 500, 600, 700, 800, 900, 1000}
        Dim aryRng(8) As String
        ' Builds the labels from neighbouring bounds, e.g. bounds 200 and 300 give "200 to under
        ' 300"; the ninth range has no upper bound, so it gets its own label.
        For numCtr = 0 To 7
            aryRng(numCtr) = aryRngbounds(numCtr) & " to under " & aryRngbounds(numCtr + 1)
        Next
        aryRng(8) = aryRngbounds(8) & "    and over"
        ' Stays in the menu until ExitProg changes the run flag; the Try inside the loop turns
        ' conversion, overflow and index errors into a message and shows the menu again, while
        ' other exception types leave the loop.
        While numPrglp = 1
            Try
                For numCtr = 1 To 2
                    Console.WriteLine(" ")
                Next
                Console.WriteLine(vbTab & vbTab & "Main Menu")
                Console.WriteLine(vbTab & vbTab & "---------")
                Console.WriteLine(vbTab & "1. ) Enter Sales Person Data ")
                Console.WriteLine(vbTab & "2. ) Compute Salaries ")
                Console.WriteLine(vbTab & "3. ) Tally Range Totals ")
                Console.WriteLine(vbTab & "4. ) Display Data and Salaries ")
                Console.WriteLine(vbTab & "5. ) Display Range Totals ")
                Console.WriteLine(vbTab & "6. ) Edit Sales Person Data ")
                Console.WriteLine(vbTab & "7. ) Edit Ranges for Range Totals ")
                Console.WriteLine(vbTab & "8. ) Edit Base Salary ")
                Console.WriteLine(vbTab & "9. ) Edit Commission Rate ")
                Console.WriteLine(vbTab & "10.) Change Passcode ")
                Console.WriteLine(vbTab & "11.) Change Number Of Sales Persons ")
                Console.WriteLine(vbTab & "12.) Exit ")
                Console.WriteLine("Enter choice: ")
                mnu = Console.ReadLine
                Select Case mnu
                    Case 1
                        Console.WriteLine("Warning This will erase any previous Sales Persons data")
                        Console.WriteLine("Strike 1 to continue")
                        ' Any number other than 1 leaves the existing records untouched.
                        paschk = Console.ReadLine
                        If paschk = 1 Then
                            For numCtr = 0 To numAryval
                                Console.WriteLine(" ")
                                arySpid(numCtr) = EnterId()
                                arySplname(numCtr) = EnterLname()
                                arySpfname(numCtr) = EnterFname()
                                arySpsales(numCtr) = EnterSales()
                            Next
                        End If
                    Case 2
                        ' Salaries are only as current as the last choice of option 2; entering or
                        ' editing sales, or changing the base or rate, does not recompute them by
                        ' itself.
                        arySpsalary = ComputeSal(arySpsales, arySpsalary)
                    Case 3
                        ' Counts the salaries as they stand, so choose option 2 first, or every
                        ' unset salary of 0 falls below the first bound and is counted in no
                        ' range.
                        aryRngttl = TallyRangeTtl(arySpsalary, aryRngttl, aryRngbounds)
                    Case 4
                        Console.WriteLine(" ")
                        DisplayData(arySpid, arySplname, arySpfname, arySpsales, arySpsalary)
                        Console.WriteLine(" ")
                    Case 5
                        Console.WriteLine(" ")
                        DisplayRangeTtl(aryRngttl, aryRng)
                        Console.WriteLine(" ")
                    Case 6
                        Console.WriteLine(" ")
                        EditData(arySpid, arySplname, arySpfname, arySpsales, arySpsalary)
                        Console.WriteLine(" ")
                    Case 7
                        Console.WriteLine(" ")
                        EditRange(aryRngbounds, aryRng)
                        Console.WriteLine(" ")
                    Case 8
                        Console.WriteLine("Changing the base salary reqiures Manager approval.")
                        Console.WriteLine("Enter passcode to continue: ")
                        paschk = Console.ReadLine
                        ' Options 8, 9 and 10 each demand the current passcode, so changing the
                        ' passcode itself needs the old one.
                        If paschk = numGrantaccess Then
                            EditBase()
                        Else
                            Console.WriteLine("Sorry passcode entered invalid, please try again. ")
                        End If
                    Case 9
                        Console.WriteLine("Changing the commission rate reqiures Manager approval.")
                        Console.WriteLine("Enter passcode to continue: ")
                        paschk = Console.ReadLine
                        If paschk = numGrantaccess Then
                            EditCommission()
                        Else
                            Console.WriteLine("Sorry passcode entered invalid, please try again. ")
                        End If
                    Case 10
                        Console.WriteLine("Enter passcode to continue: ")
                        paschk = Console.ReadLine
                        If paschk = numGrantaccess Then
                            EditPasscode()
                        Else
                            Console.WriteLine("Sorry passcode entered invalid, please try again. ")
                        End If
                    Case 11
                        Console.WriteLine("Warning Changing the number of Sales Persons will")
                        Console.WriteLine("require data for Sales Persons to be reentered.")
                        Console.WriteLine("Strike 1 to continue")
                        paschk = Console.ReadLine
                        If paschk = 1 Then
                            ' ReDim without Preserve resizes all six per-person arrays and clears
                            ' their contents; range totals already tallied are kept until option 3
                            ' runs again.
                            InitializeArray()
                            ReDim aryOrder(numAryval), arySpid(numAryval), arySplname(numAryval), arySpfname(numAryval), arySpsales(numAryval), arySpsalary(numAryval)
                        End If
                    Case 12
                        ExitProg()
                    ' Options 66 and 77 are not shown on the menu; each builds an index order with
                    ' a sort and then rearranges all five data arrays in place through
                    ' OrderArrays.
                    Case 66
                        aryOrder = SortId(arySpid, aryOrder)
                        OrderArrays(arySpid, arySplname, arySpfname, arySpsales, arySpsalary, aryOrder)
                    Case 77
                        aryOrder = SortSales(arySpsales, aryOrder)
                        OrderArrays(arySpid, arySplname, arySpfname, arySpsales, arySpsalary, aryOrder)
                    Case Else
                        Console.WriteLine("Sorry selection entered invalid. ")
                End Select
            Catch clsOverflow As System.OverflowException
                errormsg("Overflow (e.g. double into int)", "Please check numbers and try again")
            Catch clsInvalidCast As System.InvalidCastException
                errormsg("Invalid type (e.g. string into int)", "You must enter a decimal or integer number")
            Catch clsIndexOutOfRange As System.IndexOutOfRangeException
                errormsg("Index out of range (e.g. Subscript > array)", "Please check number of sales persons")
            End Try
        End While
    End Sub

    Function EnterId()
        Dim numLastId As Integer
        ' The entry number shown is the caller's current value of numCtr plus one, so the caller
        ' must set numCtr to the record's index first.
        Console.WriteLine("Please enter Employee ID for entry #{0}: ", numCtr + 1)
        numLastId = Console.ReadLine
        Return numLastId
    End Function

    Function EnterLname()
        Dim stzLastnm As String
        Console.WriteLine("Please enter last name for entry #{0}: ", numCtr + 1)
        stzLastnm = Console.ReadLine
        Return stzLastnm
    End Function

    Function EnterFname()
        Dim stzFrstnm As String
        Console.WriteLine("Please enter first name for entry #{0}: ", numCtr + 1)
        stzFrstnm = Console.ReadLine
        Return stzFrstnm
    End Function

    Function EnterSales()
        Dim dblLstsales As Double
        Console.WriteLine("Please enter Sales for entry #{0}: ", numCtr + 1)
        ' Implicit conversion of the typed text to Double; a non-numeric entry raises
        ' InvalidCastException, which is handled by ProgramBody.
        dblLstsales = Console.ReadLine
        Return dblLstsales
    End Function

    ''' <summary>
    ''' Fills the salary array in place and returns that same array, so the caller's assignment
    ''' hands back the reference it passed in.
    ''' </summary>
    Function ComputeSal(ByVal arySpsalespss1() As Double, ByVal arySpsalarypss1() As Double)
        For numCtr = 0 To numAryval
            ' Salary is base plus rate times sales; with the defaults, sales of 5000 give 200 +
            ' 0.09 * 5000 = 650.
            arySpsalarypss1(numCtr) = dblBasert + dblCmmsnrt * arySpsalespss1(numCtr)
        Next
        Return arySpsalarypss1
    End Function

    Function TallyRangeTtl(ByVal arySpsalarypss2() As Double, ByVal aryRngttlpss1() As Integer, ByVal aryRngboundspss1() As Double)
        ' Counters are cleared first so that repeating option 3 recounts the salaries instead of
        ' adding to earlier totals.
        For numCtr = 0 To 8
            aryRngttlpss1(numCtr) = 0
        Next
        ' Bin i counts salaries from bound i up to but not including bound i + 1; the last bin
        ' counts those at or above the ninth bound. A salary below the first bound is counted in
        ' no bin. A bin can only match when its two bounds ascend.
        For numCtr = 0 To numAryval
            ' With the default bounds, a salary of 650 fails the first five tests and is counted
            ' in bin 5, the range from 600 to under 700.
            If arySpsalarypss2(numCtr) >= aryRngboundspss1(0) And arySpsalarypss2(numCtr) < aryRngboundspss1(1) Then
                aryRngttlpss1(0) += 1
            ElseIf arySpsalarypss2(numCtr) >= aryRngboundspss1(1) And arySpsalarypss2(numCtr) < aryRngboundspss1(2) Then
                aryRngttlpss1(1) += 1
            ElseIf arySpsalarypss2(numCtr) >= aryRngboundspss1(2) And arySpsalarypss2(numCtr) < aryRngboundspss1(3) Then
                aryRngttlpss1(2) += 1
            ElseIf arySpsalarypss2(numCtr) >= aryRngboundspss1(3) And arySpsalarypss2(numCtr) < aryRngboundspss1(4) Then
                aryRngttlpss1(3) += 1
            ElseIf arySpsalarypss2(numCtr) >= aryRngboundspss1(4) And arySpsalarypss2(numCtr) < aryRngboundspss1(5) Then
                aryRngttlpss1(4) += 1
            ElseIf arySpsalarypss2(numCtr) >= aryRngboundspss1(5) And arySpsalarypss2(numCtr) < aryRngboundspss1(6) Then
                aryRngttlpss1(5) += 1
            ElseIf arySpsalarypss2(numCtr) >= aryRngboundspss1(6) And arySpsalarypss2(numCtr) < aryRngboundspss1(7) Then
                aryRngttlpss1(6) += 1
            ElseIf arySpsalarypss2(numCtr) >= aryRngboundspss1(7) And arySpsalarypss2(numCtr) < aryRngboundspss1(8) Then
                aryRngttlpss1(7) += 1
            ElseIf arySpsalarypss2(numCtr) >= aryRngboundspss1(8) Then
                aryRngttlpss1(8) += 1
            End If
        Next
        Return aryRngttlpss1
    End Function

    Sub DisplayData(ByVal arySpidpss1() As Integer, ByVal arySplnamepss1() As String, ByVal arySpfnamepss1() As String, ByVal arySpsalespss2() As Double, ByVal arySpsalarypss2() As Double)
        ' A pause of numSlptm milliseconds before each printed line makes the table appear row by
        ' row.
        System.Threading.Thread.Sleep(numSlptm)
        Console.WriteLine("    Emp ID" & vbTab & "Employee Name" & vbTab & "Ttl Sales" & vbTab & "Salary")
        System.Threading.Thread.Sleep(numSlptm)
        Console.WriteLine("    ------" & vbTab & "-------------" & vbTab & "---------" & vbTab & "------")
        For numCtr = 0 To numAryval
            System.Threading.Thread.Sleep(numSlptm)
            ' Rows are numbered from 1, and EditData's record number refers to this same
            ' numbering.
            Console.WriteLine(numCtr + 1 & ".) " & arySpidpss1(numCtr) & vbTab & arySplnamepss1(numCtr) & ", " & arySpfnamepss1(numCtr) & vbTab & arySpsalespss2(numCtr) & vbTab & vbTab & arySpsalarypss2(numCtr))
        Next
    End Sub

    Sub DisplayRangeTtl(ByVal aryRngttlpss2() As Integer, ByVal aryRng() As String)
        Console.WriteLine(vbTab & "Range" & vbTab & vbTab & vbTab & "# of Sales Persons")
        Console.WriteLine(vbTab & "-----" & vbTab & vbTab & vbTab & "------------------")
        For numCtr = 0 To 8
            System.Threading.Thread.Sleep(numSlptm)
            Console.WriteLine(vbTab & aryRng(numCtr) & vbTab & aryRngttlpss2(numCtr))
        Next
    End Sub

    ''' <summary>
    ''' The parameters are untyped and passed ByRef, so element access is late-bound and every write
    ''' lands in ProgramBody's arrays.
    ''' </summary>
    Sub EditData(ByRef arySpid, ByRef arySplname, ByRef arySpfname, ByRef arySpsales, ByRef arySpsalary)
        Dim mnu As Integer
        Dim numRcrdnbr As Integer
        Dim paschk As Integer
        mnu = 1
        While mnu = 1
            For numCtr = 1 To 2
                Console.WriteLine(" ")
            Next
            Console.WriteLine(vbTab & vbTab & "Edit Sales Person Data")
            Console.WriteLine(vbTab & vbTab & "----------------------")
            Console.WriteLine(vbTab & "1.) Display Data ")
            Console.WriteLine(vbTab & "2.) Select Record to Edit ")
            Console.WriteLine(vbTab & "3.) Return to Main Menu ")
            Console.WriteLine("Enter choice: ")
            ' EditData has no handler of its own, so a non-numeric choice or a record number
            ' outside 1 to the count ends the edit session and is reported by ProgramBody's
            ' handlers, or passes beyond them if it is of another type.
            Select Case CInt(Console.ReadLine)
                Case 1
                    Console.WriteLine(" ")
                    DisplayData(arySpid, arySplname, arySpfname, arySpsales, arySpsalary)
                    Console.WriteLine(" ")
                Case 2
                    Console.WriteLine(" ")
                    Console.WriteLine("Enter number of record to edit: ")
                    ' Converts the 1-based record number typed by the user into an array index.
                    numRcrdnbr = Console.ReadLine - 1
                    Console.WriteLine("Warning This will erase any previous data for record #{0}", numRcrdnbr + 1)
                    Console.WriteLine("Strike 1 to continue")
                    paschk = Console.ReadLine
                    If paschk = 1 Then
                        ' A single-pass loop that sets numCtr to the record index, so the Enter
                        ' functions number their prompts with the chosen record.
                        For numCtr = numRcrdnbr To numRcrdnbr
                            Console.WriteLine(" ")
                            arySpid(numRcrdnbr) = EnterId()
                            arySplname(numRcrdnbr) = EnterLname()
                            arySpfname(numRcrdnbr) = EnterFname()
                            arySpsales(numRcrdnbr) = EnterSales()
                        Next
                        ' Recomputes every salary so the edited record's salary matches its new
                        ' sales.
                        arySpsalary = ComputeSal(arySpsales, arySpsalary)
                    End If
                Case 3
                    mnu = 5
                Case Else
                    Console.WriteLine("Sorry selection entered invalid. ")
            End Select
        End While
    End Sub

    Sub EditRange(ByRef aryRngbounds, ByRef aryRng)
        Console.WriteLine(vbTab & "Range")
        Console.WriteLine(vbTab & "-----")
        For numCtr = 0 To 8
            System.Threading.Thread.Sleep(numSlptm)
            Console.WriteLine(vbTab & numCtr + 1 & ".) " & aryRng(numCtr))
        Next
        ' The user must enter all nine lower bounds in turn, and they must ascend for
        ' TallyRangeTtl to match every range.
        For numCtr = 0 To 8
            Console.WriteLine("Enter new lower limit boundry for range #{0}", numCtr + 1)
            aryRngbounds(numCtr) = Console.ReadLine
        Next
        ' Labels are rebuilt from the new bounds; counts already tallied keep the old ranges until
        ' option 3 runs again.
        For numCtr = 0 To 7
            aryRng(numCtr) = aryRngbounds(numCtr) & " to under " & aryRngbounds(numCtr + 1)
        Next
        aryRng(8) = "   " & aryRngbounds(8) & " and over  "
    End Sub

    Sub EditBase()
        Dim decision As Integer
        decision = 1
        Console.WriteLine("Access Granted")
        ' Repeats for as long as 1 is entered; any other whole number keeps the last value.
        Do While decision = 1
            Console.WriteLine("Current Base Salary: {0}", dblBasert)
            Console.WriteLine("Please enter new Base Salary: ")
            ' The new base takes effect the next time ComputeSal runs; stored salaries are not
            ' recomputed here.
            dblBasert = Console.ReadLine
            Console.WriteLine("New Base Salary: {0}", dblBasert)
            Console.WriteLine("If this is correct enter 5 or enter 1 to change again: ")
            decision = Console.ReadLine
        Loop
    End Sub

    Sub EditCommission()
        Dim decision As Integer
        decision = 1
        Console.WriteLine("Access Granted")
        Do While decision = 1
            Console.WriteLine("Current Commission Rate: {0}", dblCmmsnrt)
            Console.WriteLine("Please enter new Commission Rate: ")
            ' Entered as a fraction of sales, like the default 0.09; it too affects only salaries
            ' computed after this change.
            dblCmmsnrt = Console.ReadLine
            Console.WriteLine("New Commission Rate: {0}", dblCmmsnrt)
            Console.WriteLine("If this is correct enter 5 or enter 1 to change again: ")
            decision = Console.ReadLine
        Loop
    End Sub

    Sub EditPasscode()
        Dim decision As Integer
        decision = 1
        Console.WriteLine("Access Granted")
        Do While decision = 1
            Console.WriteLine("Please enter new Passcode: ")
            ' Replaces the passcode at once, so a later retry in this loop still overwrites it,
            ' and options 8 to 10 then require the new value.
            numGrantaccess = Console.ReadLine
            Console.WriteLine("New Passcode: {0}", numGrantaccess)
            Console.WriteLine("If this is correct enter 5 or enter 1 to change again: ")
            decision = Console.ReadLine
        Loop
    End Sub

    Function SortId(ByVal arySpidpss2() As Integer, ByVal aryOrdrnewpss1() As Integer)
        Dim numOrdrtmp, numIdtmp, numSortpass As Integer
        ' Sorts a copy of the IDs so the caller's ID array keeps its order until OrderArrays
        ' rearranges all the arrays together.
        arySpidpss2 = CType(arySpidpss2.Clone(), Integer())
        For numCtr = 0 To numAryval
            ' Starts from the identity order 0, 1, 2, and so on; each swap below moves an original
            ' index along with its ID.
            aryOrdrnewpss1(numCtr) = numCtr
        Next
        ' Bubble sort: numAryval passes over adjacent pairs are enough to order numAryval + 1
        ' items. For IDs 30, 10, 20 the first pass yields 10, 20, 30 with order 1, 2, 0, and the
        ' second pass changes nothing.
        For numSortpass = 1 To numAryval
            For numCtr = 0 To numAryval - 1
                numIdtmp = arySpidpss2(numCtr)
                numOrdrtmp = aryOrdrnewpss1(numCtr)
                ' Strict comparison leaves equal IDs in their original relative order.
                If arySpidpss2(numCtr) > arySpidpss2(numCtr + 1) Then
                    arySpidpss2(numCtr) = arySpidpss2(numCtr + 1)
                    arySpidpss2(numCtr + 1) = numIdtmp
                    aryOrdrnewpss1(numCtr) = aryOrdrnewpss1(numCtr + 1)
                    aryOrdrnewpss1(numCtr + 1) = numOrdrtmp
                End If
            Next
        Next
        Return aryOrdrnewpss1
    End Function

    Function SortSales(ByVal arySpsalespss2() As Double, ByVal aryOrdrnewpss2() As Integer)
        Dim numOrdrtmp, numSortpass As Integer
        Dim dblSalestmp As Double
        ' Works on a copy of the sales, so the sort does not reorder the caller's sales array.
        arySpsalespss2 = CType(arySpsalespss2.Clone(), Double())
        For numCtr = 0 To numAryval
            aryOrdrnewpss2(numCtr) = numCtr
        Next
        For numSortpass = 1 To numAryval
            For numCtr = 0 To numAryval - 1
                dblSalestmp = arySpsalespss2(numCtr)
                numOrdrtmp = aryOrdrnewpss2(numCtr)
                ' Same bubble sort as SortId, ascending by sales, with ties kept in their original
                ' order.
                If arySpsalespss2(numCtr) > arySpsalespss2(numCtr + 1) Then
                    arySpsalespss2(numCtr) = arySpsalespss2(numCtr + 1)
                    arySpsalespss2(numCtr + 1) = dblSalestmp
                    aryOrdrnewpss2(numCtr) = aryOrdrnewpss2(numCtr + 1)
                    aryOrdrnewpss2(numCtr + 1) = numOrdrtmp
                End If
            Next
        Next
        Return aryOrdrnewpss2
    End Function

    ''' <summary>
    ''' The arrays are passed ByVal, but as arrays their elements are shared with the caller, so the
    ''' writes below reorder ProgramBody's data.
    ''' </summary>
    Sub OrderArrays(ByVal arySpidord() As Integer, ByVal arySplnameord() As String, ByVal arySpfnameord() As String, ByVal arySpsalesord() As Double, ByVal arySpsalaryord() As Double, ByVal aryOrdrneword() As Integer)
        Dim arySpidtmp(numAryval) As Integer
        Dim arySplnametmp(numAryval), arySpfnametmp(numAryval) As String
        Dim arySpsalestmp(numAryval), arySpsalarytmp(numAryval) As Double
        ' Snapshots are taken first because gathering straight from the live arrays would
        ' overwrite elements that later positions still need to read.
        For numCtr = 0 To numAryval
            arySpidtmp(numCtr) = arySpidord(numCtr)
            arySplnametmp(numCtr) = arySplnameord(numCtr)
            arySpfnametmp(numCtr) = arySpfnameord(numCtr)
            arySpsalestmp(numCtr) = arySpsalesord(numCtr)
            arySpsalarytmp(numCtr) = arySpsalaryord(numCtr)
        Next
        For numCtr = 0 To numAryval
            ' Element i takes the record that was at original index order(i); with order 1, 2, 0,
            ' the new first record is the old second one.
            arySpidord(numCtr) = arySpidtmp(aryOrdrneword(numCtr))
            arySplnameord(numCtr) = arySplnametmp(aryOrdrneword(numCtr))
            arySpfnameord(numCtr) = arySpfnametmp(aryOrdrneword(numCtr))
            arySpsalesord(numCtr) = arySpsalestmp(aryOrdrneword(numCtr))
            arySpsalaryord(numCtr) = arySpsalarytmp(aryOrdrneword(numCtr))
        Next
        Console.WriteLine(" ")
        DisplayData(arySpidord, arySplnameord, arySpfnameord, arySpsalesord, arySpsalaryord)
        Console.WriteLine(" ")
    End Sub

    Sub ExitProg()
        For numCtr = 1 To 2
            Console.WriteLine(" ")
        Next
        Console.WriteLine("Warning data not saved!  Quiting now will erase memory.  ")
        Console.WriteLine("Enter 1 to return to menu or 5 to exit:  ")
        Try
            ' Only an entry of 1 keeps the menu loop running; 5 or any other whole number ends it,
            ' while a failed conversion is reset to 1 and returns to the menu.
            numPrglp = Console.ReadLine
        Catch clsOverflow As System.OverflowException
            errormsg("Overflow (e.g. double into int)", "Input value modified to 1")
            numPrglp = 1
        Catch clsInvalidCast As System.InvalidCastException
            errormsg("Invalid type (e.g. string into int)", "Input value modified to 1")
            numPrglp = 1
        End Try
    End Sub

    ''' <summary>
    ''' Prints a boxed warning with a short exception type and the action taken; it is called from
    ''' every handler in the module.
    ''' </summary>
    Public Sub errormsg(ByVal stzType As String, ByVal stzMessage As String)
        Console.WriteLine(" ")
        Console.WriteLine("**************************************************")
        Console.WriteLine("Warning: Exception caught")
        Console.WriteLine("Type   : " & stzType)
        Console.WriteLine("Message: " & stzMessage)
        Console.WriteLine("**************************************************")
        Console.WriteLine(" ")
    End Sub

    Sub TrailerMessage()
        For numCtr = 1 To 2
            Console.WriteLine(" ")
        Next
        Console.WriteLine("Thank you for choosing Commission Compute 1.1")
        Console.WriteLine("By Jalviren Computing & Design Solutions")
        Console.WriteLine("Strike Enter to close")
        ' Waits for one line of input before Main returns, so the final message remains visible.
        stzClose = Console.ReadLine
    End Sub
End Module
