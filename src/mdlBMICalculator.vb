''' <summary>
''' A console BMI calculator that keeps up to three profiles in memory and can write them to a text
''' file. Main hands control to MainMenu, which loops forever: it reads a choice into the shared
''' UserOption, and UserInput dispatches it to the calculation, save, display, help or exit routine.
''' Each of those routines runs its own input loop and then returns to UserInput, which clears the
''' screen so MainMenu can redraw. Profile data lives in the module-level UserInfo array, which is
''' filled by BMICalculation and read by SaveResult and DisplayBMI, so a profile only has values
''' after option 1 has been run for it. The program stops only through the End statement in ExitMenu
''' or an exception that nothing catches.
''' </summary>
Module mdlBMICalculator

    ''' <summary>
    ''' All four fields are strings, including the numeric ones. Comparisons and arithmetic on them
    ''' rely on Visual Basic's implicit conversion between text and numbers. After a calculation,
    ''' Height holds metres rather than the centimetres that were typed.
    ''' </summary>
    Public Structure UserData
        Dim Height As String
        Dim Weight As String
        Dim Result As String
        Dim Name As String
    End Structure

    ''' <summary>
    ''' The bound 3 gives entries 0 to 3. The profile code only touches entries 1 to 3, so a profile
    ''' number is also its index. Because the array is module-level, its values last until the
    ''' program ends and are shared by the calculation, save and display routines.
    ''' </summary>
    Dim UserInfo(3) As UserData
    ''' <summary>
    ''' Every menu stores its reading here, so each menu overwrites the choice made in the one
    ''' before it. UserInput reads it once, straight after MainMenu sets it and before any submenu
    ''' changes it, which is why the shared variable does not mix up the menus.
    ''' </summary>
    Dim UserOption As String

    ''' <summary>
    ''' MainMenu never returns. Leaving this procedure therefore ends the program only through
    ''' ExitMenu or an unhandled exception.
    ''' </summary>
    Sub Main()

        MainMenu()

    End Sub

    Sub MainMenu()

        ' This loop has no exit condition. Option 5 ends the whole process from inside UserInput
        ' instead of leaving the loop.
        Do
            Console.Clear()
            Console.WriteLine(" _________________________________")
            Console.WriteLine("|         BMI calculator          |")
            Console.WriteLine("|_________________________________|")
            Console.WriteLine("| Please select from the options  |")
            Console.WriteLine("| below  and press enter.         |")
            Console.WriteLine("|_________________________________|")
            Console.WriteLine("| 1. Calculate BMI                |")
            Console.WriteLine("| 2. Save result                  |")
            Console.WriteLine("| 3. Display BMI                  |")
            Console.WriteLine("| 4. Help                         |")
            Console.WriteLine("| 5. Exit                         |")
            Console.WriteLine("|_________________________________|")
            ' The text is matched exactly, so input such as " 1" or "1." falls through to the
            ' error message in UserInput.
            UserOption = Console.ReadLine()

            UserInput()

        Loop
    End Sub

    Sub UserInput()
        ' Each handler runs to completion before the Select ends. A handler that loops, such as
        ' BMICalculation, keeps control until its own exit option is chosen.
        Select Case UserOption
            Case "1"
                Console.Clear()
                BMICalculation()
            Case "2"
                Console.Clear()
                SaveResult()
            Case "3"
                Console.Clear()
                DisplayBMI()
            Case "4"
                Console.Clear()
                HelpMenu()
            Case "5"
                ' ExitMenu ends the process, so the Console.Clear after End Select is never
                ' reached for this choice.
                ExitMenu()
            Case Else
                Console.WriteLine("Wrong input, please enter correct option.")
                Console.WriteLine("Press 'enter' to continue.")
                Console.ReadLine()
                Console.Clear()
        End Select
        ' This runs after every handler returns, so MainMenu always redraws its box on an empty
        ' screen.
        Console.Clear()
    End Sub

    ''' <summary>
    ''' Shows a profile selection loop. Each of the three profile branches is an identical copy
    ''' apart from the UserInfo index, so any change to prompts, limits or the formula must be made
    ''' in all three copies.
    ''' </summary>
    Sub BMICalculation()

        Do
            Console.WriteLine("You can create three user profiles. Choose which one you want to use.")
            Console.WriteLine("1. Profile 1")
            Console.WriteLine("2. Profile 2")
            Console.WriteLine("3. Profile 3")
            Console.WriteLine("4. Exit to main menu")
            Console.WriteLine("*Type the number and press enter.")
            ' This overwrites the main menu's choice in UserOption. That causes no problem,
            ' because UserInput has already used it.
            UserOption = Console.ReadLine()

            Select Case UserOption
                Case "1"
                    Console.Clear()
                    Console.WriteLine("Profile 1. Please enter your name.")
                    ' The name is not checked, so an empty line is accepted. Choosing a profile
                    ' again replaces its name, height, weight and result.
                    UserInfo(1).Name = Console.ReadLine
                    ' Repeats until a height passes every check. Only a number greater than 0 and
                    ' no greater than 300 ends the loop.
                    Do
                        Console.Clear()
                        Console.WriteLine("Please enter your height in cm.")
                        UserInfo(1).Height = Console.ReadLine()

                        ' IsNumeric runs first because the comparisons below convert the text to a
                        ' number, and text that is not numeric would fail that conversion.
                        If IsNumeric(UserInfo(1).Height) = True Then

                            ' Traced through the branches: "350" is too big, "-2" is too small,
                            ' "0" gets the zero message, and "175" or exactly "300" reaches Exit
                            ' Do.
                            If UserInfo(1).Height > 300 Then
                                Console.WriteLine("Wrong input! Number is too big.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(1).Height < 0 Then
                                Console.WriteLine("Wrong input! Number is too small.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(1).Height = 0 Then
                                Console.WriteLine("Wrong input! Number cannot be zero.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            Else
                                Exit Do
                            End If

                            'if input is not a number start over
                        Else
                            ' Only this branch clears before its message. The range messages
                            ' appear under the prompt, and the Console.Clear at the top of the
                            ' loop then removes them after Enter is pressed.
                            Console.Clear()
                            Console.WriteLine("Wrong input! Please write correct number.")
                            Console.WriteLine("Press enter to continue")
                            Console.ReadLine()
                        End If
                    Loop

                    ' Works the same way as the height loop, but with an upper limit of 200. Only
                    ' a weight greater than 0 and no greater than 200 is accepted.
                    Do
                        Console.Clear()
                        Console.WriteLine("Please enter your weight in kg.")
                        UserInfo(1).Weight = Console.ReadLine()

                        If IsNumeric(UserInfo(1).Weight) = True Then

                            ' For example, "250" is rejected as too big, while "70" or exactly
                            ' "200" ends the loop.
                            If UserInfo(1).Weight > 200 Then
                                Console.WriteLine("Wrong input! Number is too big.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(1).Weight < 0 Then
                                Console.WriteLine("Wrong input! Number is too small.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(1).Weight = 0 Then
                                Console.WriteLine("Wrong input! Number cannot be zero.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            Else
                                Exit Do
                            End If
                        Else
                            Console.Clear()
                            Console.WriteLine("Wrong input! Please write correct number.")
                            Console.WriteLine("Press enter to continue")
                            Console.ReadLine()
                        End If
                    Loop

                    'converting cm values into meters
                    UserInfo(1).Height = UserInfo(1).Height / 100
                    'bmi formula
                    UserInfo(1).Result = UserInfo(1).Weight / (UserInfo(1).Height * UserInfo(1).Height)
                    'result
                    Console.WriteLine("Your BMI is " + UserInfo(1).Result + ".")
                    ' By now Height holds metres and Result holds the BMI as text. For 175 cm and
                    ' 70 kg, Height becomes 1.75 and Result becomes 70 / (1.75 * 1.75), about
                    ' 22.857, kept with all its digits. These values stay in UserInfo for the save
                    ' and display options.
                    Console.WriteLine("Press 'enter' to go back to profile selection screen.")
                    Console.ReadLine()
                    Console.Clear()
                    ' The profile screen comes back through the Do loop, whose only ways out are
                    ' option 4, which returns to the main menu, or ending the program.
                    Continue Do
                ' Same steps as profile 1, writing to UserInfo(2).
                Case "2"
                    Console.Clear()
                    Console.WriteLine("Profile 2. Please enter your name.")
                    UserInfo(2).Name = Console.ReadLine
                    Do
                        Console.Clear()
                        Console.WriteLine("Please enter your height in cm.")
                        UserInfo(2).Height = Console.ReadLine()

                        If IsNumeric(UserInfo(2).Height) = True Then

                            If UserInfo(2).Height > 300 Then
                                Console.WriteLine("Wrong input! Number is too big.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(2).Height < 0 Then
                                Console.WriteLine("Wrong input! Number is too small.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(2).Height = 0 Then
                                Console.WriteLine("Wrong input! Number cannot be zero.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            Else
                                Exit Do
                            End If

                            'if input is not a number start over
                        Else
                            Console.Clear()
                            Console.WriteLine("Wrong input! Please write correct number.")
                            Console.WriteLine("Press enter to continue")
                            Console.ReadLine()
                        End If
                    Loop

                    Do
                        Console.Clear()
                        Console.WriteLine("Please enter your weight in kg.")
                        UserInfo(2).Weight = Console.ReadLine()

                        If IsNumeric(UserInfo(2).Weight) = True Then

                            ' The same 200 kg limit as profile 1. Changing it here alone would
                            ' make the profiles disagree.
                            If UserInfo(2).Weight > 200 Then
                                Console.WriteLine("Wrong input! Number is too big.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(2).Weight < 0 Then
                                Console.WriteLine("Wrong input! Number is too small.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(2).Weight = 0 Then
                                Console.WriteLine("Wrong input! Number cannot be zero.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            Else
                                Exit Do
                            End If
                        Else
                            Console.Clear()
                            Console.WriteLine("Wrong input! Please write correct number.")
                            Console.WriteLine("Press enter to continue")
                            Console.ReadLine()
                        End If
                    Loop

                    'converting cm values into meters
                    UserInfo(2).Height = UserInfo(2).Height / 100
                    'bmi formula
                    UserInfo(2).Result = UserInfo(2).Weight / (UserInfo(2).Height * UserInfo(2).Height)
                    'result
                    Console.WriteLine("Your BMI is " + UserInfo(2).Result + ".")
                    Console.WriteLine("Press 'enter' to go back to profile selection screen.")
                    Console.ReadLine()
                    Console.Clear()
                    Continue Do
                ' Same steps as profile 1, writing to UserInfo(3).
                Case "3"
                    Console.Clear()
                    Console.WriteLine("Profile 3. Please enter your name.")
                    UserInfo(3).Name = Console.ReadLine
                    Do
                        Console.Clear()
                        Console.WriteLine("Please enter your height in cm.")
                        UserInfo(3).Height = Console.ReadLine()

                        If IsNumeric(UserInfo(3).Height) = True Then

                            ' The same 300 cm limit as the other two profiles.
                            If UserInfo(3).Height > 300 Then
                                Console.WriteLine("Wrong input! Number is too big.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(3).Height < 0 Then
                                Console.WriteLine("Wrong input! Number is too small.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(3).Height = 0 Then
                                Console.WriteLine("Wrong input! Number cannot be zero.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            Else
                                Exit Do
                            End If

                            'if input is not a number start over
                        Else
                            Console.Clear()
                            Console.WriteLine("Wrong input! Please write correct number.")
                            Console.WriteLine("Press enter to continue")
                            Console.ReadLine()
                        End If
                    Loop

                    Do
                        Console.Clear()
                        Console.WriteLine("Please enter your weight in kg.")
                        UserInfo(3).Weight = Console.ReadLine()

                        If IsNumeric(UserInfo(3).Weight) = True Then

                            If UserInfo(3).Weight > 200 Then
                                Console.WriteLine("Wrong input! Number is too big.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(3).Weight < 0 Then
                                Console.WriteLine("Wrong input! Number is too small.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            ElseIf UserInfo(3).Weight = 0 Then
                                Console.WriteLine("Wrong input! Number cannot be zero.")
                                Console.WriteLine("Press enter to continue")
                                Console.ReadLine()
                            Else
                                Exit Do
                            End If
                        Else
                            Console.Clear()
                            Console.WriteLine("Wrong input! Please write correct number.")
                            Console.WriteLine("Press enter to continue")
                            Console.ReadLine()
                        End If
                    Loop

                    'converting cm values into meters
                    UserInfo(3).Height = UserInfo(3).Height / 100
                    'bmi formula
                    UserInfo(3).Result = UserInfo(3).Weight / (UserInfo(3).Height * UserInfo(3).Height)
                    'result
                    Console.WriteLine("Your BMI is " + UserInfo(3).Result + ".")
                    Console.WriteLine("Press 'enter' to go back to profile selection screen.")
                    Console.ReadLine()
                    Console.Clear()
                    Continue Do
                Case "4"
                    ' This returns to UserInput, and the loop in MainMenu draws the menu again.
                    Exit Sub
                ' Unknown input only shows a message. The Do loop then shows the profile list
                ' again.
                Case Else
                    Console.WriteLine("Wrong input, please enter correct option.")
                    Console.WriteLine("Press 'enter' to continue.")
                    Console.ReadLine()
                    Console.Clear()
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Asks for confirmation in a loop until the user answers "y" or "n". Either answer returns to
    ''' UserInput.
    ''' </summary>
    Sub SaveResult()

        Do
            Console.WriteLine("Do you really want to save your previous BMI results?")
            Console.WriteLine("Press 'y' to save or 'n' to go back to main menu")
            ' Matching is case-sensitive, so "Y" or "N" gets the wrong-input message.
            UserOption = Console.ReadLine()
            Select Case UserOption
                Case "y"
                    ' Profiles 1 to 3 are written to this fixed path on each save, so earlier
                    ' contents of the file are replaced. If the path cannot be opened, nothing is
                    ' written, the user is told so and the profiles stay in memory.
                    Try
                        ' Creating the writer from a path creates the file, or empties it if it
                        ' already exists, before anything is written.
                        Dim SR As New System.IO.StreamWriter("\\files.example\StudentHome\user\IT\BMICalculatorProfiles.txt")
                        SR.WriteLine("Those are your previous profiles:")

                        ' Writes profiles 1 to 3 in order, each followed by a blank line. A
                        ' profile that was never calculated still gets its lines, with empty
                        ' values after the labels. Height is labelled "m" because the calculation
                        ' left it in metres.
                        For i = 1 To 3
                            SR.WriteLine(i & ". " & UserInfo(i).Name)
                            SR.WriteLine("Height. " & UserInfo(i).Height & "m")
                            SR.WriteLine("Weight. " & UserInfo(i).Weight & "kg")
                            SR.WriteLine("BMI. " & UserInfo(i).Result)
                            SR.WriteLine("")
                        Next
                        ' Closing flushes the writer's buffered text into the file and releases
                        ' it. Without this call, part of the output may never reach the file.
                        SR.Close()
                        Console.WriteLine("All profiles were saved. Press 'enter' to go back to main menu.")
                    Catch ex As Exception When TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                        Console.WriteLine("The profiles could not be saved: " & ex.Message)
                        Console.WriteLine("Press 'enter' to go back to main menu.")
                    End Try
                    ' A single wait serves both the success message and the failure message, so
                    ' the user sees the outcome before the main menu returns.
                    Console.ReadLine()

                    ' Both "y" and "n" return to the main menu, so this loop repeats only after
                    ' an answer that is neither.
                    Exit Sub
                Case "n"
                    ' Returns without opening or changing the file.
                    Exit Sub
                Case Else
                    Console.WriteLine("Wrong input, please enter correct option.")
                    Console.WriteLine("Press 'enter' to continue.")
                    Console.ReadLine()
                    Console.Clear()
            End Select

        Loop

    End Sub

    ''' <summary>
    ''' Like the other handlers, this returns to UserInput, so the menu is redrawn by the loop in
    ''' MainMenu.
    ''' </summary>
    Sub DisplayBMI()

        ' Reads only the in-memory profiles, so nothing shown here depends on the saved file.
        ' Unset profiles print their labels with empty values.
        Console.WriteLine("Those are your previous profiles:")

        For i = 1 To 3
            Console.WriteLine(i & ". " & UserInfo(i).Name)
            ' After a calculation, Height holds metres, which matches the "m" label. For example,
            ' 175 cm is shown as 1.75m.
            Console.WriteLine("Height. " & UserInfo(i).Height & "m")
            Console.WriteLine("Weight. " & UserInfo(i).Weight & "kg")
            Console.WriteLine("BMI. " & UserInfo(i).Result)
        Next
        ' A single blank line after all the profiles. The saved file instead puts a blank line
        ' after each profile.
        Console.WriteLine("")
        Console.WriteLine("***If you want to save those profiles you can press 'enter' and select option 2 in the main menu.")
        Console.WriteLine("***If you want to create another profiles you can press 'enter' and select option 1 in the main menu.")
        ' Waits for Enter. UserInput then clears the screen on return.
        Console.ReadLine()
    End Sub

    ''' <summary>
    ''' Each help page waits for Enter and then clears, returning to this list. Only option 6
    ''' leaves, returning to the main menu.
    ''' </summary>
    Sub HelpMenu()

        ' Loops until option 6 is chosen. Any other input shows a page or an error and then lists
        ' the choices again.
        Do
            Console.WriteLine("What help do you need?")
            Console.WriteLine("1. How to use a program?")
            Console.WriteLine("2. What do the options do?")
            Console.WriteLine("3. Tips and advices.")
            Console.WriteLine("4. Program description.")
            Console.WriteLine("5. What is BMI?")
            Console.WriteLine("6. Exit to the main menu")
            UserOption = Console.ReadLine
            ' Clearing straight after reading the choice puts each help page, or the error
            ' message, on an empty screen.
            Console.Clear()
            Select Case UserOption
                Case "1"
                    Console.WriteLine("To navigate in program you should select appropriate options and press enter. ")
                    Console.WriteLine("Press 'enter' to go back to Help Menu.")
                    Console.ReadLine()
                    Console.Clear()
                Case "2"
                    Console.WriteLine("Option 1 - Calculates user's BMI by asking Name for the profile,")
                    Console.WriteLine("height and weight. Than user recieve its BMI, that is saved to a")
                    Console.WriteLine("specific profile.")
                    Console.WriteLine("______________________________________")
                    Console.WriteLine("Option 2 - Saves all user's profiles to a .txt file with all user's")
                    Console.WriteLine("data, including name, height, weight and BMI.")
                    Console.WriteLine("______________________________________")
                    Console.WriteLine("Option 3 - Displays all the profiles, that were created during BMI calculations")
                    Console.WriteLine("______________________________________")
                    Console.WriteLine("Option 4 - Help menu, with guidance and suggestions for the user.")
                    Console.WriteLine("______________________________________")
                    Console.WriteLine("Option 5 - Option to quit the program")
                    Console.WriteLine("______________________________________")
                    Console.WriteLine("Press 'enter' to go back to Help Menu.")
                    Console.ReadLine()
                    Console.Clear()
                Case "3"
                    Console.WriteLine("1. If you choose an option you should type only values, that are required. Otherwise you'll recieve an error or crash a program.")
                    Console.WriteLine("2. You should input correct weight and height to recieve a proper BMI and make sure you write them in the correct unit.")
                    Console.WriteLine("3. Read carefully all the tip messages, that can help you understand what to do further in the program.")
                    Console.WriteLine("______________________________________")
                    Console.WriteLine("Press 'enter' to go back to Help Menu.")
                    Console.ReadLine()
                    Console.Clear()
                Case "4"
                    Console.WriteLine("It is a standart BMI calculator, which consists of 5 main options(1.calculate BMI, 2.save result, 3.display BMI, 4.help, 5.exit).")
                    Console.WriteLine("The program calculates BMI by using cm and kg units. User can have 3 different profiles.")
                    Console.WriteLine("______________________________________")
                    Console.WriteLine("Press 'enter' to go back to Help Menu.")
                    Console.ReadLine()
                    Console.Clear()
                Case "5"
                    Console.WriteLine("The body mass index (BMI) is a measure that uses your height and weight to work out if your weight is healthy.")
                    Console.WriteLine("For most adults, BMI range is:")
                    Console.WriteLine("1. Below 18.5 - you're in the underweight range")
                    Console.WriteLine("2. Between 18.5 and 24.9 - you're in the healthy weight range")
                    Console.WriteLine("3. Between 25 and 29.9 - you're in the overweight range")
                    Console.WriteLine("4. Between 30 and 39.9 – you're in the obese range")
                    Console.WriteLine("______________________________________")
                    Console.WriteLine("Press 'enter' to go back to Help Menu.")
                    Console.ReadLine()
                    Console.Clear()
                ' Option 6 is the only branch that ends this loop.
                Case "6"
                    ' Like the other menus, this goes back by returning to UserInput.
                    Exit Sub
                Case Else
                    Console.WriteLine("Wrong input, please enter correct option.")
                    Console.WriteLine("Press 'enter' to continue.")
                    Console.ReadLine()
                    Console.Clear()
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' The End statement stops the process at once. The rest of UserInput does not run, and nothing
    ''' is saved automatically, so profiles that were not saved with option 2 are lost.
    ''' </summary>
    Sub ExitMenu()

        End

    End Sub

End Module
