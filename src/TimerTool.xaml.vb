' Runs a floating, always-on-top countdown window for a timer chosen in the main window. Start
' reads the displayed h:m:s text and passes it to a background loop. That loop subtracts one
' second per pass, posts each new value back to the UI thread and beeps over the last seconds.
' Stop, Settings, Clear and closing the window all end the loop through the loop_key flag, while
' loop_count ties each loop to the Start press that created it. While this window is active it
' turns off the main window's macro checkbox, and it restores the remembered state when focus
' leaves.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Media
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Input

Public Class TimerTool

    Shared FirstTimerName As String = Nothing
    ''' <summary>
    ''' Shared across every TimerTool instance; holds the macro checkbox state captured on first
    ''' activation so Deactivated can put it back.
    ''' </summary>
    Shared FirstTimerTask As Boolean = False
    Private firstTime As Boolean = True
    ''' <summary>
    ''' Written on the UI thread and read by the background loop; False ends the loop at its next
    ''' once-per-second check.
    ''' </summary>
    Private loop_key As Boolean = True
    Private loop_count As Integer = 0
    Private exe As Object = New Execution
    Private rsrc As Object = New Resource
    Private file As Object = New File
    Private sys As Object = New SystemInfo
    Private kinput As Object = New KeyInput
    Private MainForm As MainWindow
    Public Sub New(ByVal f As Window)
        MainForm = f
        InitializeComponent()
        ' Pressing the left button anywhere on the window starts a drag that moves it.
        AddHandler Me.MouseLeftButtonDown, Sub(sender As Object, e As MouseButtonEventArgs) DragMove()
        Me.Topmost = True
    End Sub
    Private Sub TimerTool_Open(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Call SystemColor()
    End Sub
    Public Shared SystemColorBl As Boolean = False

    Private Sub SystemColor()
        If MainForm.EnableSystemColor.IsChecked Then
            BackScreen.Background = SystemParameters.WindowGlassBrush
        End If
    End Sub

    Private Sub Window2_Activated() Handles Me.Activated
        If firstTime = True Then
            FirstTimerTask = MainForm.EnableMacro.IsChecked.Value
            ' SelectedItems(0) needs the main window's timer list to have a selection when this
            ' window first activates, otherwise it throws.
            Dim selectedTimerInstance As MainWindow.TimerItemClass = MainForm.TimerList.SelectedItems(0)
            TextTimerName.Text = selectedTimerInstance.TimerName
            firstTime = False
        End If
        ' Runs on every activation, not only the first, so macros stay off whenever this window
        ' has focus.
        MainForm.EnableMacro.IsChecked = False
    End Sub
    Private Sub Window2_DeActivated() Handles Me.Deactivated
        MainForm.EnableMacro.IsChecked = FirstTimerTask
    End Sub
    Private Sub Window2_Closed() Handles Me.Closed
        loop_key = False
    End Sub
    Private Sub CloseButton_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub
    Private Sub SettingButton_Click(sender As Object, e As RoutedEventArgs)
        StartButton.Visibility = Visibility.Visible
        StopButton.Visibility = Visibility.Hidden
        ' Ends the countdown before the settings dialog opens; ShowDialog blocks here until the
        ' dialog closes.
        loop_key = False
        Dim dlg = New TimerSetting(Me, MainForm)
        dlg.ShowDialog()
    End Sub
    Private Sub StopButton_ClickAsync(sender As Object, e As RoutedEventArgs) Handles StopButton.Click
        StartButton.Visibility = Visibility.Visible
        StopButton.Visibility = Visibility.Hidden
        loop_key = False
    End Sub

    Private Sub StartButton_ClickAsync(sender As Object, e As RoutedEventArgs) Handles StartButton.Click
        '非同期処理
        StopButton.Visibility = Visibility.Visible
        StartButton.Visibility = Visibility.Hidden
        ' This must be set True before StartTimer, or the loop exits on its first check. The count
        ' ends an earlier loop that has not yet reached its next check.
        loop_key = True
        loop_count += 1
        Call StartTimer()
    End Sub
    Private Async Sub StartTimer()
        Await TimerEXEC(TimeText.Text)
    End Sub

    Private Sub ClearButton_Click(sender As Object, e As RoutedEventArgs)
        TimeText.Text = "00:00:00"
        StartButton.Visibility = Visibility.Visible
        StopButton.Visibility = Visibility.Hidden
        loop_key = False
    End Sub


    ''' <summary>
    ''' Gives the lambda passed to Dispatcher.BeginInvoke a concrete delegate type.
    ''' </summary>
    Delegate Sub DispatchCallback()

    Public Async Function TimerEXEC(ByVal time As String) As Task
        Console.WriteLine("マクロタスク開始")
        ' Snapshot of the run number; a later Start raises loop_count and makes this loop's
        ' condition false.
        Dim count As Integer = loop_count
        Await Task.Run(
        Sub()
            Dim second As Integer = 1000
            ' Expects "hh:mm:ss"; fewer than three parts or a non-numeric part throws inside the
            ' task, and the exception resurfaces at the Await.
            Dim nums As String() = time.Split(":"c)
            Dim alarm_s = CInt(nums(2))
            Dim alarm_m = CInt(nums(1))
            Dim alarm_h = CInt(nums(0))
            Dim hms_s As String = Nothing
            Dim hms_m As String = Nothing
            Dim hms_h As String = Nothing

            While loop_key = True And count = loop_count
                Dim sw As Stopwatch = New Stopwatch()
                sw.Start()
                '時間処理
                If alarm_h <= 0 And alarm_s <= 0 And alarm_m <= 0 Then
                    ' The zero check comes before the decrement, so a run that has shown 00:00:00
                    ' ends one pass (about a second) later.
                    Exit While
                End If
                ' Borrows like a clock: 01:00:00 gives s=-1, then m=-1 with s=59, then because
                ' hours remain h=0 and m=59, showing 00:59:59.
                alarm_s -= 1
                If alarm_s < 0 Then
                    alarm_m -= 1
                    alarm_s = 59
                    If alarm_m < 0 Then
                        ' With alarm_m already negative this test reduces to alarm_h > 0, so a
                        ' borrow from hours happens only when hours remain.
                        If Not (alarm_h <= 0 And alarm_m <= 0) Then
                            alarm_m -= 1
                            alarm_h -= 1
                            alarm_m = 59
                        End If
                    End If
                End If
                ' Pads each part to two digits; values of 10 or more convert from Integer to
                ' String implicitly.
                If alarm_h < 10 Then
                    hms_h = "0" & alarm_h
                Else
                    hms_h = alarm_h
                End If
                If alarm_m < 10 Then
                    hms_m = "0" & alarm_m
                Else
                    hms_m = alarm_m
                End If
                If alarm_s < 10 Then
                    hms_s = "0" & alarm_s
                Else
                    hms_s = alarm_s
                End If

                ' The background thread may not touch TimeText, so the update is queued to the UI
                ' dispatcher without waiting for it.
                Dispatcher.BeginInvoke(New DispatchCallback(
                    Sub()
                        TimeText.Text = hms_h & ":" & hms_m & ":" & hms_s
                        ' Trace from 00:00:03: the first pass shows 00:00:02, so the starting
                        ' value never beeps; Asterisk sounds at 2 and 1, then Hand four times at
                        ' 00:00:00.
                        Select Case TimeText.Text
                            Case "00:00:05"
                                My.Computer.Audio.PlaySystemSound(SystemSounds.Asterisk)
                            Case "00:00:04"
                                My.Computer.Audio.PlaySystemSound(SystemSounds.Asterisk)
                            Case "00:00:03"
                                My.Computer.Audio.PlaySystemSound(SystemSounds.Asterisk)
                            Case "00:00:02"
                                My.Computer.Audio.PlaySystemSound(SystemSounds.Asterisk)
                            Case "00:00:01"
                                My.Computer.Audio.PlaySystemSound(SystemSounds.Asterisk)
                            Case "00:00:00"
                                My.Computer.Audio.PlaySystemSound(SystemSounds.Hand)
                                My.Computer.Audio.PlaySystemSound(SystemSounds.Hand)
                                My.Computer.Audio.PlaySystemSound(SystemSounds.Hand)
                                My.Computer.Audio.PlaySystemSound(SystemSounds.Hand)
                        End Select
                    End Sub))
                sw.Stop()
                Console.WriteLine(sw.Elapsed.TotalMilliseconds)
                ' Sleeps for what is left of the 1000 ms, so each pass, including its own work,
                ' takes about one second.
                Thread.Sleep(second - sw.Elapsed.TotalMilliseconds)
            End While
        End Sub)
        Console.WriteLine("マクロタスク完了")
        ' Runs on the UI thread after the Await; only a countdown that reached zero swaps the
        ' buttons here, since Stop and Clear already do it themselves.
        If TimeText.Text = "00:00:00" Then
            StartButton.Visibility = Visibility.Visible
            StopButton.Visibility = Visibility.Hidden
        End If
    End Function

    ''' <summary>
    ''' Bit values for the fdwSound argument of PlaySound; the Flags attribute lets them be combined
    ''' with Or.
    ''' </summary>
    <Flags>
        Public Enum PlaySoundFlags
            SND_SYNC = &H0 '(デフォルト) 同期再生を行う
            SND_ASYNC = &H1 '非同期再生
            SND_NODEFAULT = &H2 '既定の音で再生しない場合に無音とする
            SND_MEMORY = &H4 'lpszSoundVisual Basicから受ける場合にはなくてはならない
            SND_LOOP = &H8 '無限ループ
            SND_NOSTOP = &H10 '他の音を止めずに再生する
            SND_NOWAIT = &H2000 '非同期再生でサウンドデバイスが使用中だった場合に直ちに戻る
            SND_ALIAS = &H10000 'pszSound(再生するサウンドファイル名)にサウンドの関連付け名が含まれていることを示す
            SND_ALIAS_ID = &H110000 'リソースファイルから呼び出される関連付け名を指定します
            SND_FILENAME = &H20000 'pszSoundVisual Basicに音声ファイル名が含まれていることを示す
            SND_RESOURCE = &H40004 'pszSoundVisual Basicは実行可能ファイルを指定する。hmodVisual Basicはそれにアクセスするモジュールのハンドルであることをあらわす
            SND_PURGE = &H40 '現在再生している音を中止する
            SND_APPLICATION = &H80 'アプリケーション特有の関連付け中にサウンドを検索する
        End Enum

    ''' <summary>
    ''' Declares the Win32 PlaySound function from winmm.dll; CharSet.Auto picks the string
    ''' marshalling for the platform.
    ''' </summary>
    <Runtime.InteropServices.DllImport("winmm.dll", EntryPoint:="PlaySound", CharSet:=Runtime.InteropServices.CharSet.Auto)>
    Private Shared Function PlaySound _
    (ByVal pszSound As String, ByVal hmod As IntPtr,
     ByVal fdwSound As PlaySoundFlags) As Boolean
    End Function

End Class
