''' <summary>
''' Main window: the macro and timer lists, and the options that the tool windows read.
''' </summary>
Class MainWindow

    Public Class ScheduleItemClass
        Public Property MacroName As String
        Public Property MacroKey As String
        Public Property MacroTrigger As String
        ''' <summary>Key and status per row. A new macro starts with one empty row.</summary>
        Public Property MacroKeyList As String(,) = {{"", ""}}
        ''' <summary>The two trigger slots.</summary>
        Public Property MacroTriggerList As String() = {"", ""}
        Public Property LoopKey As Boolean
        Public Property AllKeyUP As Boolean
    End Class

    Public Class TimerItemClass
        Public Property TimerName As String
    End Class

    Public Sub New()
        InitializeComponent()
        ' MacroTool chooses the language of the automatic option by this caption.
        If Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ja" Then
            Lang_System.Content = "自動(JP)"
        Else
            Lang_System.Content = "AUTO(US)"
        End If
    End Sub

    Private Sub AddMacro_Click(sender As Object, e As RoutedEventArgs) Handles AddMacro.Click
        Dim n As Integer = 1
        While MacroList.Items.Cast(Of ScheduleItemClass).Any(Function(item) item.MacroName = "Macro" & n)
            n += 1
        End While
        MacroList.Items.Add(New ScheduleItemClass With {.MacroName = "Macro" & n})
    End Sub

    ''' <summary>
    ''' Modal, because MacroTool reads MacroList.SelectedItems(0) until it closes.
    ''' </summary>
    Private Sub EditMacro_Click(sender As Object, e As RoutedEventArgs) Handles EditMacro.Click
        If MacroList.SelectedItems.Count > 0 Then
            Call New MacroTool(Me).ShowDialog()
        End If
    End Sub

    Private Sub AddTimer_Click(sender As Object, e As RoutedEventArgs) Handles AddTimer.Click
        TimerList.Items.Add(New TimerItemClass With {.TimerName = "Timer" & TimerList.Items.Count + 1})
    End Sub

    Private Sub OpenTimer_Click(sender As Object, e As RoutedEventArgs) Handles OpenTimer.Click
        If TimerList.SelectedItems.Count > 0 Then
            Call New TimerTool(Me).Show()
        End If
    End Sub

End Class
