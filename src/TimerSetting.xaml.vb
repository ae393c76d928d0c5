' A WPF dialog for editing a time value shown as hours, minutes and seconds separated by colons,
' keeping it in sync with the TimerTool window passed in. Each arrow button calls TimeChange with
' a key string. TimeChange parses the current text, moves one field, zero-pads the result and
' writes it to both this dialog's TimeText and the timer's TimeText. Three preset boxes save the
' current text or load it back into both windows. While the dialog has focus it unchecks
' MainForm.EnableMacro and restores the captured state when focus leaves, using Shared flags that
' are reset on close.
Imports System.Windows

Public Class TimerSetting
    Dim exe As Object = New Execution
    Dim rsrc As Object = New Resource
    Dim file As Object = New File
    Dim sys As Object = New SystemInfo
    Dim kinput As Object = New KeyInput
    ''' <summary>
    ''' Set once by the constructor. TimeChange and the preset loads write into TimerForm.TimeText,
    ''' while the activation handlers and SystemColor read MainForm's checkboxes.
    ''' </summary>
    Dim TimerForm As TimerTool
    Dim MainForm As MainWindow

    ''' <summary>
    ''' f must be a TimerTool and d a MainWindow; the assignment throws InvalidCastException for any
    ''' other window type.
    ''' </summary>
    Public Sub New(ByVal f As Window, ByVal d As Window)
        TimerForm = f
        MainForm = d
        InitializeComponent()
        ' DragMove needs the left button to be down, which this handler guarantees, so the
        ' borderless area of the window can be used to drag it.
        AddHandler MouseLeftButtonDown, Sub()
                                            DragMove()
                                        End Sub
        Topmost = True
    End Sub

    Private Shared FirstMacroName As String = Nothing
    ''' <summary>
    ''' These are Shared, so they belong to the class rather than to one dialog. The macro state is
    ''' captured at each dialog's first activation, and firstTime is set back when it closes.
    ''' </summary>
    Private Shared FirstMacroTask As Boolean = False
    Private Shared firstTime As Boolean = True

    Private Sub TimerSetting_Open(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles MyBase.Loaded
        ' Copies the timer's current text in so the first button press starts from it. This text
        ' must hold three colon-separated integers, or TimeChange will throw.
        TimeText.Text = TimerForm.TimeText.Text
        Call SystemColor()
    End Sub

    Private Sub Window2_Activated() Handles MyBase.Activated
        ' Activated fires on every focus gain, not just the first. Without the guard, a later
        ' activation would capture the False forced below and lose the user's original setting.
        If firstTime = True Then
            FirstMacroTask = MainForm.EnableMacro.IsChecked.Value
            firstTime = False
        End If
        ' Macros stay disabled for as long as this dialog is the active window.
        MainForm.EnableMacro.IsChecked = False
    End Sub

    Private Sub Window2_DeActivated() Handles MyBase.Deactivated
        ' Hands back the captured value, so switching to another window re-enables macros if they
        ' were on before.
        MainForm.EnableMacro.IsChecked = FirstMacroTask
    End Sub

    Private Sub Window2_Closed() Handles MyBase.Closed
        ' Since the flags are Shared, this reset lets the next dialog instance capture a fresh
        ' state instead of reusing a stale one.
        firstTime = True
    End Sub

    Private Sub SystemColor()
        ' IsChecked is a nullable Boolean. Null compares as Nothing, which If treats as False, so
        ' system colors apply only when explicitly checked. When it is unchecked, the XAML colors
        ' stay untouched.
        If MainForm.EnableSystemColor.IsChecked = True Then
            Preset1Label.Background = (SystemParameters.WindowGlassBrush)
            Preset1Label.Foreground = (SystemColors.HighlightTextBrush)

            Preset2Label.Background = (SystemParameters.WindowGlassBrush)
            Preset2Label.Foreground = (SystemColors.HighlightTextBrush)

            Preset3Label.Background = (SystemParameters.WindowGlassBrush)
            Preset3Label.Foreground = (SystemColors.HighlightTextBrush)

            TimerTitleLabel.Background = (SystemParameters.WindowGlassBrush)
            TimerTitleLabel.Foreground = (SystemColors.HighlightTextBrush)

            TimerBackColorLabel.Background = (SystemParameters.WindowGlassBrush)
            TimerBackColorLabel.Foreground = (SystemColors.HighlightTextBrush)

            TimerCharColorLabel.Background = (SystemParameters.WindowGlassBrush)
            TimerCharColorLabel.Foreground = (SystemColors.HighlightTextBrush)

            TimerSoundLabel.Background = (SystemParameters.WindowGlassBrush)
            TimerSoundLabel.Foreground = (SystemColors.HighlightTextBrush)

            TimerOutLabel.Background = (SystemParameters.WindowGlassBrush)
            TimerOutLabel.Foreground = (SystemColors.HighlightTextBrush)

            ' Buttons use the inverse of the label scheme: highlight-text background with
            ' window-frame foreground.
            Preset1SaveButton.Background = (SystemColors.HighlightTextBrush)
            Preset1SaveButton.Foreground = (SystemColors.WindowFrameBrush)

            Preset2SaveButton.Background = (SystemColors.HighlightTextBrush)
            Preset2SaveButton.Foreground = (SystemColors.WindowFrameBrush)

            Preset3SaveButton.Background = (SystemColors.HighlightTextBrush)
            Preset3SaveButton.Foreground = (SystemColors.WindowFrameBrush)

            Preset1LoadButton.Background = (SystemColors.HighlightTextBrush)
            Preset1LoadButton.Foreground = (SystemColors.WindowFrameBrush)

            Preset2LoadButton.Background = (SystemColors.HighlightTextBrush)
            Preset2LoadButton.Foreground = (SystemColors.WindowFrameBrush)

            Preset3LoadButton.Background = (SystemColors.HighlightTextBrush)
            Preset3LoadButton.Foreground = (SystemColors.WindowFrameBrush)

            Hup1.Background = (SystemColors.HighlightTextBrush)
            Hup1.Foreground = (SystemColors.WindowFrameBrush)

            Hup10.Background = (SystemColors.HighlightTextBrush)
            Hup10.Foreground = (SystemColors.WindowFrameBrush)

            Mup1.Background = (SystemColors.HighlightTextBrush)
            Mup1.Foreground = (SystemColors.WindowFrameBrush)

            Mup10.Background = (SystemColors.HighlightTextBrush)
            Mup10.Foreground = (SystemColors.WindowFrameBrush)

            Sup1.Background = (SystemColors.HighlightTextBrush)
            Sup1.Foreground = (SystemColors.WindowFrameBrush)

            Sup10.Background = (SystemColors.HighlightTextBrush)
            Sup10.Foreground = (SystemColors.WindowFrameBrush)

            Hdw1.Background = (SystemColors.HighlightTextBrush)
            Hdw1.Foreground = (SystemColors.WindowFrameBrush)

            Hdw10.Background = (SystemColors.HighlightTextBrush)
            Hdw10.Foreground = (SystemColors.WindowFrameBrush)

            Mdw1.Background = (SystemColors.HighlightTextBrush)
            Mdw1.Foreground = (SystemColors.WindowFrameBrush)

            Mdw10.Background = (SystemColors.HighlightTextBrush)
            Mdw10.Foreground = (SystemColors.WindowFrameBrush)

            Sdw1.Background = (SystemColors.HighlightTextBrush)
            Sdw1.Foreground = (SystemColors.WindowFrameBrush)

            Sdw10.Background = (SystemColors.HighlightTextBrush)
            Sdw10.Foreground = (SystemColors.WindowFrameBrush)
        End If
    End Sub

    Private Sub Hup1_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Hup1.Click
        ' Key format: the letter picks the field (H, M, S), the number is the step (1 or 10), and
        ' a trailing "-" means decrease.
        Call TimeChange("H1")
    End Sub

    Private Sub Hup10_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Hup10.Click
        Call TimeChange("H10")
    End Sub

    Private Sub Mup1_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Mup1.Click
        Call TimeChange("M1")
    End Sub

    Private Sub Mup10_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Mup10.Click
        Call TimeChange("M10")
    End Sub

    Private Sub Sup1_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Sup1.Click
        Call TimeChange("S1")
    End Sub

    Private Sub Sup10_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Sup10.Click
        Call TimeChange("S10")
    End Sub

    Private Sub Hdw1_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Hdw1.Click
        Call TimeChange("H1-")
    End Sub

    Private Sub Hdw10_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Hdw10.Click
        Call TimeChange("H10-")
    End Sub

    Private Sub Mdw1_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Mdw1.Click
        Call TimeChange("M1-")
    End Sub

    Private Sub Mdw10_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Mdw10.Click
        Call TimeChange("M10-")
    End Sub

    Private Sub Sdw1_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Sdw1.Click
        Call TimeChange("S1-")
    End Sub

    Private Sub Sdw10_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Sdw10.Click
        Call TimeChange("S10-")
    End Sub

    Private Sub TimeChange(ByVal key As String)
        ' Only the first three parts are read. Fewer than three throws IndexOutOfRangeException,
        ' and a non-numeric part makes CInt throw.
        Dim nums() As String = TimeText.Text.Split(":"c)
        Dim s As Integer = CInt(nums(2)) : Dim m As Integer = CInt(nums(1)) : Dim h As Integer = CInt(nums(0))
        Dim hh As String = Nothing : Dim mm As String = Nothing : Dim ss As String = Nothing
        Select Case key
            Case "H10"
                ' A +10 step applies only below 50, so the field never passes 59 and does not
                ' wrap. For example, 47 becomes 57, while 52 stays 52. Hours use the same 0–59
                ' limits as minutes and seconds.
                If h >= 0 And h < 50 Then
                    h += 10
                End If
            Case "H1"
                ' A +1 step wraps 59 to 0. A value already at 60 or more, or a negative one, is
                ' left as it is.
                If h >= 0 And h < 60 Then
                    h += 1
                    If h = 60 Then
                        h = 0
                    End If
                End If
            Case "M10"
                If m >= 0 And m < 50 Then
                    m += 10
                End If
            Case "M1"
                If m >= 0 And m < 60 Then
                    m += 1
                    If m = 60 Then
                        m = 0
                    End If
                End If
            Case "S10"
                If s >= 0 And s < 50 Then
                    s += 10
                End If
            Case "S1"
                If s >= 0 And s < 60 Then
                    s += 1
                    If s = 60 Then
                        s = 0
                    End If
                End If
            Case "H10-"
                ' A -10 step applies only from 10 to 60 and does not wrap. For example, 15 becomes
                ' 5, while 7 stays 7.
                If h >= 10 And h <= 60 Then
                    h -= 10
                End If
            Case "H1-"
                ' Setting 0 to 60 and then subtracting one wraps 0 around to 59. A value of 60
                ' simply becomes 59.
                If h >= 0 And h <= 60 Then
                    If h = 0 Then
                        h = 60
                    End If
                    h -= 1
                End If
            Case "M10-"
                If m >= 10 And m <= 60 Then
                    m -= 10
                End If
            Case "M1-"
                If m >= 0 And m <= 60 Then
                    If m = 0 Then
                        m = 60
                    End If
                    m -= 1
                End If
            Case "S10-"
                If s >= 10 And s <= 60 Then
                    s -= 10
                End If
            Case "S1-"
                If s >= 0 And s <= 60 Then
                    If s = 0 Then
                        s = 60
                    End If
                    s -= 1
                End If
        End Select
        ' Values under 10 get a leading zero, so 7 becomes "07".
        If h < 10 Then
            hh = "0" & h
        Else
            hh = h
        End If
        If m < 10 Then
            mm = "0" & m
        Else
            mm = m
        End If
        If s < 10 Then
            ss = "0" & s
        Else
            ss = s
        End If
        ' The timer window is written first and then this dialog's own box. Both receive the same
        ' normalized text.
        TimerForm.TimeText.Text = hh & ":" & mm & ":" & ss
        TimeText.Text = hh & ":" & mm & ":" & ss
    End Sub

    Private Sub Preset1SaveButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Preset1SaveButton.Click
        ' Copies the text as it stands, with no validation of its format.
        TimePreset1Text.Text = TimeText.Text
    End Sub

    Private Sub Preset2SaveButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Preset2SaveButton.Click
        TimePreset2Text.Text = TimeText.Text
    End Sub

    Private Sub Preset3SaveButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Preset3SaveButton.Click
        TimePreset3Text.Text = TimeText.Text
    End Sub

    Private Sub Preset1LoadButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Preset1LoadButton.Click
        ' Pushes the preset to both windows unchecked. If a preset box holds text that isn't three
        ' colon-separated numbers, the next arrow press will throw in TimeChange.
        TimeText.Text = TimePreset1Text.Text
        TimerForm.TimeText.Text = TimePreset1Text.Text
    End Sub

    Private Sub Preset2LoadButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Preset2LoadButton.Click
        ' Same flow as preset 1, using the second preset box.
        TimeText.Text = TimePreset2Text.Text
        TimerForm.TimeText.Text = TimePreset2Text.Text
    End Sub

    Private Sub Preset3LoadButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Preset3LoadButton.Click
        ' Same flow as preset 1, using the third preset box.
        TimeText.Text = TimePreset3Text.Text
        TimerForm.TimeText.Text = TimePreset3Text.Text
    End Sub
End Class
