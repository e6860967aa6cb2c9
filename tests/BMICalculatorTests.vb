''' <summary>
''' Each test starts the built program as its own process in an empty working directory, types the
''' whole answer sequence into standard input and reads what the program printed.
''' </summary>
Public Class BMICalculatorTests

    ''' <summary>
    ''' Error text printed for a menu choice that is not offered, checked by several tests.
    ''' </summary>
    Const WrongInput As String = "Wrong input, please enter correct option."
    ''' <summary>
    ''' A line of the main menu, also counted to see how often the main menu was drawn: splitting on
    ''' it gives one more piece than it has occurrences.
    ''' </summary>
    Const MenuLine As String = "| 1. Calculate BMI                |"

    ''' <summary>
    ''' xUnit makes a new class instance for each test, so each test gets its own fresh directory,
    ''' and any file the program saves lands there.
    ''' </summary>
    Private ReadOnly WorkDir As String = Directory.CreateTempSubdirectory("bmi").FullName

    ''' <summary>
    ''' At the end of input the menus loop for ever, so a run that has not exited in time is killed
    ''' and the test fails.
    ''' </summary>
    Private Function Run(ParamArray answers As String()) As String
        Dim info As New ProcessStartInfo("dotnet", Path.Combine(AppContext.BaseDirectory, "cnslBMICalculator.dll")) With {
            .WorkingDirectory = WorkDir, .RedirectStandardInput = True, .RedirectStandardOutput = True, .UseShellExecute = False}
        Using program = Process.Start(info)
            ' Output is read before any input is written, so a full output pipe cannot stall the
            ' program while answers are still being sent.
            Dim output = program.StandardOutput.ReadToEndAsync()
            For Each answer In answers
                program.StandardInput.WriteLine(answer)
            Next
            ' Closing standard input marks the end of the answers.
            program.StandardInput.Close()
            If Not program.WaitForExit(10000) Then
                program.Kill(True)
                Assert.Fail("The program did not exit after the last answer.")
            End If
            Assert.Equal(0, program.ExitCode)
            Return output.Result
        End Using
    End Function

    <Fact>
    Sub StartShowsMenuRejectsWrongOptionAndExits()
        ' "9" is no menu option, the empty answer moves past the error and "5" exits.
        Dim output = Run("9", "", "5")
        Assert.Contains(MenuLine, output)
        Assert.Contains("| 5. Exit                         |", output)
        Assert.Contains(WrongInput, output)
    End Sub

    <Fact>
    Sub CalculateBmiChecksHeightAndWeightForEachProfile()
        ' Ann's height fails as text, too big (400), too small (-5) and zero, then 180 passes.
        ' Weight 300 is too big and 81 gives 81 / 1.8² = 25. Bob's 150 and 45 give 45 / 2.25 = 20.
        Dim output = Run("1", "1", "Ann", "abc", "", "400", "", "-5", "", "0", "", "180", "300", "", "81", "",
                         "2", "Bob", "150", "45", "", "7", "", "4", "5")
        Assert.Contains("Wrong input! Please write correct number.", output)
        Assert.Contains("Wrong input! Number is too small.", output)
        Assert.Contains("Wrong input! Number cannot be zero.", output)
        ' Once for height 400 and once for weight 300.
        Assert.Equal(2, output.Split("Wrong input! Number is too big.").Length - 1)
        Assert.Contains("Your BMI is 25.", output)
        Assert.Contains("Your BMI is 20.", output)
        Assert.Contains(WrongInput, output)
        Assert.Equal(2, output.Split(MenuLine).Length - 1)
    End Sub

    <Fact>
    Sub DisplayBmiListsAllThreeProfiles()
        ' 200 and 100 give 100 / 2² = 25, and the two unused profiles print with empty values.
        Dim output = Run("1", "1", "Ann", "200", "100", "", "4", "3", "", "5")
        ' Lines are expected to be separated by a bare line feed.
        Assert.Contains(String.Join(vbLf, "1. Ann", "Height. 2m", "Weight. 100kg", "BMI. 25",
                                    "2. ", "Height. m", "Weight. kg", "BMI. ", "3. ", "Height. m"), output)
    End Sub

    <Fact>
    Sub SaveResultAsksAgainGoesBackWritesAllProfilesAndSurvivesAnUnwritablePath()
        ' "x" is rejected and "n" returns to the menu. Ann (BMI 20) is then created and saved with
        ' "y".
        Dim output = Run("2", "x", "", "n", "1", "1", "Ann", "150", "45", "", "4", "2", "y", "", "5")
        Assert.Contains(WrongInput, output)
        Assert.Contains("All profiles were saved.", output)
        Dim savePath = Path.Combine(WorkDir, "\\files.example\StudentHome\user\IT\BMICalculatorProfiles.txt")
        Dim saved = File.ReadAllText(savePath)
        Assert.StartsWith(String.Join(vbLf, "Those are your previous profiles:", "1. Ann", "Height. 1.5m",
                                      "Weight. 45kg", "BMI. 20", "", "2. ", "Height. m"), saved)
        ' A directory with the file's name makes the next save fail, so the program's error
        ' message is checked instead of a crash.
        File.Delete(savePath)
        Directory.CreateDirectory(savePath)
        Assert.Contains("The profiles could not be saved", Run("2", "y", "", "5"))
    End Sub

    <Fact>
    Sub HelpShowsEachPage()
        ' Each of the five help pages is followed by an empty answer, then "7" is rejected and "6"
        ' leaves help.
        Dim output = Run("4", "1", "", "2", "", "3", "", "4", "", "5", "", "7", "", "6", "5")
        Assert.Contains("To navigate in program you should select appropriate options", output)
        Assert.Contains("Option 5 - Option to quit the program", output)
        Assert.Contains("3. Read carefully all the tip messages", output)
        Assert.Contains("It is a standart BMI calculator", output)
        Assert.Contains("The body mass index (BMI) is a measure", output)
        Assert.Contains(WrongInput, output)
        Assert.Equal(2, output.Split(MenuLine).Length - 1)
    End Sub

End Class
