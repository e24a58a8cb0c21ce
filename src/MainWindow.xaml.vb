' Restores window geometry, state and spell-check culture from user settings on load, and opens a
' file passed on the command line. Closing writes these back and saves them, then offers to save a
' modified document; rich edit errors appear as message boxes.
Imports System.ComponentModel
Imports System.Windows
Imports DevExpress.XtraRichEdit

Public Class MainWindow
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            'Load settings
            Me.WindowState = CType(My.Settings.WindowState, WindowState)
            Me.Top = My.Settings.WindowTop
            Me.Left = My.Settings.WindowLeft
            Me.Height = My.Settings.WindowHeight
            Me.Width = My.Settings.WindowWidth
            rec1.SpellChecker.Culture = New System.Globalization.CultureInfo(My.Settings.SCCulture)
            rec1.SpellChecker.SpellCheckMode = DevExpress.XtraSpellChecker.SpellCheckMode.AsYouType

            ' Element 0 is the program path, so a count above 1 means an argument was given.
            If Environment.GetCommandLineArgs.Count > 1 Then
                'Load file from command line
                rec1.LoadDocument(Environment.GetCommandLineArgs(1))
            End If
        Catch ex As Exception
            ' An exception skips the remaining steps, so a bad culture name also prevents the
            ' command-line file from loading.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Window_Closing(sender As Object, e As CancelEventArgs)
        'Write settings
        My.Settings.WindowState = CType(Me.WindowState, System.Windows.Forms.FormWindowState)
        My.Settings.WindowTop = Me.Top
        My.Settings.WindowLeft = Me.Left
        My.Settings.WindowHeight = Me.Height
        My.Settings.WindowWidth = Me.Width
        My.Settings.SCCulture = rec1.SpellChecker.Culture.Name
        My.Settings.Save()

        ' Settings are saved first, so they persist whatever the answer; closing is not cancelled,
        ' so No discards changes.
        If rec1.Modified Then
            'Ask to save
            Dim result As MessageBoxResult = MessageBox.Show("Would you like to save your changes?", "Save Changes", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If result = MessageBoxResult.Yes Then
                rec1.SaveDocument()
            End If
        End If
    End Sub

    Private Sub Rec1_UnhandledException(sender As Object, e As RichEditUnhandledExceptionEventArgs) Handles rec1.UnhandledException
        MsgBox(e.Exception.Message, MsgBoxStyle.Information)
    End Sub

    Private Sub Rec1_InvalidFormatException(sender As Object, e As RichEditInvalidFormatExceptionEventArgs) Handles rec1.InvalidFormatException
        MsgBox(e.Exception.Message, MsgBoxStyle.Information)
    End Sub
End Class
