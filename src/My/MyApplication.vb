' Decides at startup which mode the program runs in. Normal startup continues, with
' ProgramWithDialogue set True, only when exactly seven command-line arguments evaluate to the
' numbers 1 through 7 in order; otherwise startup is cancelled and ConsoleApplication.Main runs.
Namespace My

    Partial Class MyApplication

        Public ProgramWithDialogue As Boolean = False

        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            If My.Application.CommandLineArgs.Count <> 7 Then
                e.Cancel = True
            Else
                For i = 0 To 6
                    ' Val reads a leading number, so an argument such as "3x" counts as 3; the
                    ' first mismatch cancels startup and stops the check.
                    If Val(My.Application.CommandLineArgs.Item(i)) <> i + 1 Then
                        e.Cancel = True
                        Exit For
                    End If
                Next
            End If

            If e.Cancel Then

                ProgramWithDialogue = False

                Dim X As New ConsoleApplication
                X.Main()

            Else

                ProgramWithDialogue = True

            End If

        End Sub

    End Class


End Namespace
