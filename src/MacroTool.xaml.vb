' Edits the macro selected in the main window's MacroList: its name, up to two trigger keys, the
' ordered macro key list with a press state per key, sleep and per-run changing entries, the loop
' option and the release-all option. The editing handlers read MainForm.MacroList.SelectedItems(0)
' each time and write straight into that ScheduleItemClass. Only the name waits until Closed to be
' committed. Every key button and both Add buttons pass a key name to KeySet, which uses the two
' edit check boxes to choose between the trigger slots and the end of the macro key array. After
' each change, UpdateKeyTextBlock rebuilds the bracketed summaries and copies them back to the
' item and the main list. Shared fields carry the original name, the main window's EnableMacro
' state and one-time flags through Loaded, Activated, Deactivated and Closed, and Closed resets
' the flags so the next editor starts fresh.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports MessageBox = System.Windows.Forms.MessageBox
Imports MessageBoxButtons = System.Windows.Forms.MessageBoxButtons
Imports MessageBoxDefaultButton = System.Windows.Forms.MessageBoxDefaultButton
Imports MessageBoxIcon = System.Windows.Forms.MessageBoxIcon

Public Class MacroTool

    '■宣言■
    Shared FirstMacroName As String = Nothing
    ''' <summary>
    ''' Brush that TextChanged puts back on TitleLabel once the name is no longer a duplicate. It is
    ''' captured on load, or set to the accent text brush by SystemColor when system colors are on.
    ''' Like the other Shared fields, it holds one value for all MacroTool instances.
    ''' </summary>
    Shared FirstMacroNameColor As Brush
    ''' <summary>
    ''' The main window's EnableMacro state as it was on this window's first activation. Deactivated
    ''' and Closed write it back, so macros come back on only if they were on before editing began.
    ''' </summary>
    Shared FirstMacroTask As Boolean = False
    ''' <summary>
    ''' 1 means Japanese and 2 means English, as set by LanguageSelectionChange. Any other value
    ''' skips the label texts and warning boxes in this class. Because it is Shared, a new window
    ''' keeps the previous value until its own load sets it.
    ''' </summary>
    Shared LanguageID As Integer = 0
    ''' <summary>
    ''' True until the first Activated event has recorded FirstMacroTask. Closed sets it back to
    ''' True so the next editor records the EnableMacro state again instead of reusing an old value.
    ''' </summary>
    Shared firstTime As Boolean = True
    ''' <summary>
    ''' True until TriggerLevelComboBox has been set from the stored LoopKey. Closed resets it so
    ''' every opening starts from the item's saved loop setting.
    ''' </summary>
    Shared firstLoop As Boolean = True
    Dim exe = New Execution()
    Dim rsrc = New Resource()
    Dim file = New File()
    Dim sys = New SystemInfo()
    Dim kinput = New KeyInput()
    ''' <summary>
    ''' Owner window that holds MacroList, EnableMacro, EnableSystemColor and the language selectors
    ''' this class reads.
    ''' </summary>
    Dim MainForm As MainWindow

    ''' <summary>
    ''' The Window passed in is stored as a MainWindow through an implicit narrowing conversion, so
    ''' f has to be a MainWindow. MainForm is assigned before InitializeComponent so any handler
    ''' raised while the XAML loads can already reach it.
    ''' </summary>
    Public Sub New(f As Window)
        MainForm = f
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Flags a duplicate name while the user types, without committing anything. The selected item
    ''' keeps FirstMacroName until Closed, so a match in the loop can only come from another item.
    ''' Example: with items "A" and "B" while editing "A", typing "B" turns the label red with the
    ''' duplicate text, and typing "C" or "A" restores it.
    ''' </summary>
    Private Sub TextBox_TextChanged(sender As Object, e As TextChangedEventArgs) Handles MacroTitle.TextChanged 'マクロ名
        ' SelectedItems(0) assumes the main list still has a selection while this window is open.
        ' The same assumption is repeated in every editing method below.
        Dim selectedItems As MainWindow.ScheduleItemClass = MainForm.MacroList.SelectedItems(0)
        Dim Duplication As Integer = 0

        ' テキストボックスに文字が入ったら
        If MacroTitle.Text = FirstMacroName Then
            ' This branch also runs on the first TextChanged during load, when LanguageID may
            ' still be 0. In that case only the colors are reset, and SystemLanguage sets the
            ' label text afterwards.
            If LanguageID = 1 Then
                TitleLabel.Content = "マクロ名"
            ElseIf LanguageID = 2 Then
                TitleLabel.Content = "MacroName"
            End If
            TitleLabel.Foreground = FirstMacroNameColor
            MacroTitle.Foreground = Brushes.Black

        Else
            '重複確認
            For i As Integer = 0 To MainForm.MacroList.Items.Count - 1
                ' Items are compared through late binding on MacroName. Several matches only
                ' repeat the same red state, and any one of them is enough to keep the label red.
                If MainForm.MacroList.Items(i).MacroName = MacroTitle.Text Then
                    '同じマクロ名があったら
                    Duplication = Duplication + 1

                    '名前を戻す処理
                    selectedItems.MacroName = FirstMacroName

                    If LanguageID = 1 Then
                        TitleLabel.Content = "マクロ名※重複"
                    ElseIf LanguageID = 2 Then
                        TitleLabel.Content = "Duplicated!"
                    End If
                    TitleLabel.Foreground = Brushes.Red
                    MacroTitle.Foreground = Brushes.Red

                End If
            Next

            ' No other item uses the typed name, so the label and text go back to their normal
            ' look.
            If Duplication < 1 Then
                If LanguageID = 1 Then
                    TitleLabel.Content = "マクロ名"
                ElseIf LanguageID = 2 Then
                    TitleLabel.Content = "MacroName"
                End If
                TitleLabel.Foreground = FirstMacroNameColor
                MacroTitle.Foreground = Brushes.Black
            End If


        End If

    End Sub

    Private Sub Window2_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded 'ウィンドウロード時
        ' The editor always opens showing the mouse buttons, with the switch button for the
        ' numeric keypad visible.
        ShowMouseWindow()
        Dim selectedItems As MainWindow.ScheduleItemClass = MainForm.MacroList.SelectedItems(0)
        ' Captured before MacroTitle.Text is set, whose TextChanged assigns it to the label, and
        ' before SystemColor, which replaces it with the accent text brush when enabled.
        FirstMacroNameColor = TitleLabel.Foreground
        ' Stored before the text box is filled, so the TextChanged raised by the next line
        ' compares equal and leaves the label in its normal state.
        FirstMacroName = selectedItems.MacroName 'マクロ名（重複確認用）
        MacroTitle.Text = selectedItems.MacroName
        ' The key summaries are built from the item's arrays right away, so an existing macro
        ' shows its triggers and keys as soon as the window opens.
        AllKeyUPChkBox.IsChecked = selectedItems.AllKeyUP

        '更新
        UpdateKeyTextBlock()
        UpdateLayout()

        ' Runs before LanguageSelectionChange, so the label contents set by SystemLanguage come
        ' last and replace anything TextChanged wrote.
        SystemColor()    'システムのアクセントカラー
        LanguageSelectionChange()
    End Sub

    ''' <summary>
    ''' Activated fires every time this window regains focus. Only the first activation after
    ''' opening records the main window's EnableMacro state, so later re-activations don't overwrite
    ''' it with the False set below.
    ''' </summary>
    Private Sub Window2_Activated() Handles Me.Activated 'ウィンドウアクティベート

        If firstTime = True Then
            FirstMacroTask = MainForm.EnableMacro.IsChecked
            firstTime = False
        End If
        '起動したら
        MainForm.EnableMacro.IsChecked = False

    End Sub

    ''' <summary>
    ''' Focus moving to the main window or to a message box raised here puts EnableMacro back to its
    ''' recorded state until this window is activated again.
    ''' </summary>
    Private Sub Window2_DeActivated() Handles Me.Deactivated 'ウィンドウディアクティベート
        MainForm.EnableMacro.IsChecked = FirstMacroTask

    End Sub

    ''' <summary>
    ''' Commits the edited name and then checks it against the whole list. If another item already
    ''' has that name, the selected item goes back to its original name and a warning is shown.
    ''' </summary>
    Private Sub Window2_Closed() Handles Me.Closed 'ウィンドウが閉じられたら
        Dim selectedItems As MainWindow.ScheduleItemClass = MainForm.MacroList.SelectedItems(0)
        Dim Duplication As Integer = 0
        ' Both one-time flags are reset here so the next editor window initializes its EnableMacro
        ' and loop state again.
        firstLoop = True
        firstTime = True

        '閉じられたマクロ名を変更
        If MacroTitle.Text = Nothing Then
            selectedItems.MacroName = FirstMacroName
        Else
            selectedItems.MacroName = MacroTitle.Text
        End If

        '重複確認
        For i As Integer = 0 To MainForm.MacroList.Items.Count - 1
            ' The selected item now holds the typed name, so it always matches itself. A count of
            ' 2 means another item shares the name. Example: items "A", "B" with "A" renamed to
            ' "B" give matches at both positions, and the second match reverts the name to "A".
            If MainForm.MacroList.Items(i).MacroName = MacroTitle.Text Then
                Duplication = Duplication + 1
                If Duplication > 1 Then
                    '名前を戻す処理
                    selectedItems.MacroName = FirstMacroName


                    If LanguageID = 1 Then
                        MessageBox.Show("同じマクロ名を2つ以上登録することはできません。" + Environment.NewLine + Environment.NewLine +
                              "マクロ名を変更して下さい。", "ごちゅうい！", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    ElseIf LanguageID = 2 Then
                        MessageBox.Show("The same macro name cannot be registered more than once." + Environment.NewLine + Environment.NewLine +
                       "change the macro name.", "Notis!", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    End If



                End If
            End If
        Next

        ' Restores macro execution to its recorded state, since a Deactivated event may not follow
        ' the close.
        MainForm.EnableMacro.IsChecked = FirstMacroTask
        ' Redraws the main list so a committed or reverted name shows there.
        MainForm.MacroList.Items.Refresh()


    End Sub

    ''' <summary>
    ''' The two edit check boxes behave like option buttons. Clicking an already checked box would
    ''' clear it, so the handler checks it again and clears the other one.
    ''' </summary>
    Private Sub TriggerChkBox_Checked(sender As Object, e As RoutedEventArgs) Handles TriggerChkBox.Click 'トリガーチェック
        TriggerChkBox.IsChecked = True
        MacroChkBox.IsChecked = False

    End Sub

    Private Sub MacroChkBox_Checked(sender As Object, e As RoutedEventArgs) Handles MacroChkBox.Click 'マクロキーチェック
        MacroChkBox.IsChecked = True
        TriggerChkBox.IsChecked = False

    End Sub

    ''' <summary>
    ''' Clicking the trigger summary selects trigger editing, so the next key button goes to the
    ''' trigger slots.
    ''' </summary>
    Private Sub TriggerKeyList_MouseDown(sender As Object, e As RoutedEventArgs) Handles TriggerKeyList.MouseDown 'トリガーキーリスト
        TriggerChkBox.IsChecked = True
        MacroChkBox.IsChecked = False

    End Sub

    ''' <summary>
    ''' Clicking the macro summary selects macro key editing, so the next key button is appended to
    ''' the macro key list.
    ''' </summary>
    Private Sub MacroKeyList_MouseDown(sender As Object, e As RoutedEventArgs) Handles MacroKeyList.MouseDown 'マクロキーリスト　クリック時
        MacroChkBox.IsChecked = True
        TriggerChkBox.IsChecked = False

    End Sub

    ''' <summary>
    ''' Central entry for every key button and both Add buttons. It stores the key either in the two
    ''' trigger slots or as a new last row of the macro key array, then refreshes the summaries. If
    ''' neither check box is checked, nothing is stored but the summaries are still rebuilt.
    ''' </summary>
    Private Sub KeySet(key As String)
        Dim KeyStatus As String = ""
        Dim selectedItems As MainWindow.ScheduleItemClass = MainForm.MacroList.SelectedItems(0)

        ' Assigning a Boolean to a String gives "True" or "False". The click state leaves the
        ' string empty. UpdateKeyTextBlock reads these back as DOWN, UP and CLK.
        If keystatedown.IsSelected Then
            KeyStatus = True
        ElseIf keystateclick.IsSelected Then

        Else
            KeyStatus = False
        End If

        If TriggerChkBox.IsChecked = True Then
            ' Sleep entries and per-run changing entries ("~") are accepted only in the macro key
            ' list. For triggers they show a warning and store nothing.
            If key.Contains("SLP:") Then
                If LanguageID = 1 Then
                    MessageBox.Show("このキーはトリガーに設定することはできません。" + Environment.NewLine, "ごちゅうい！", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                ElseIf LanguageID = 2 Then
                    MessageBox.Show("This key cannot be set as trigger." + Environment.NewLine, "Notis!", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If
                Exit Sub

            ElseIf key.Contains("~") Then
                If LanguageID = 1 Then
                    MessageBox.Show("このキーはトリガーに設定することはできません。" + Environment.NewLine, "ごちゅうい！", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                ElseIf LanguageID = 2 Then
                    MessageBox.Show("This key cannot be set as trigger." + Environment.NewLine, "Notis!", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If
                Exit Sub

            Else
                ' Assumes MacroTriggerList has at least two slots. The first key fills slot 0 and
                ' every later key overwrites slot 1, so at most two triggers exist. Example: A
                ' then B then C leaves [A, C].
                If selectedItems.MacroTriggerList(0) = "" Then
                    selectedItems.MacroTriggerList(0) = key
                Else
                    selectedItems.MacroTriggerList(1) = key
                End If

            End If
        End If

        If MacroChkBox.IsChecked = True Then
            'マクロキーを編集するチェックボックスがチェックされている場合
            Dim CurrentMacro As Integer = selectedItems.MacroKeyList.GetLength(0) - 1
            Dim NewMacro(CurrentMacro + 1, 1) As String
            For i As Integer = 0 To CurrentMacro
                NewMacro(i, 0) = selectedItems.MacroKeyList(i, 0)
                NewMacro(i, 1) = selectedItems.MacroKeyList(i, 1)
            Next
            NewMacro(CurrentMacro + 1, 0) = key
            NewMacro(CurrentMacro + 1, 1) = KeyStatus
            selectedItems.MacroKeyList = NewMacro

        End If

        UpdateKeyTextBlock()

    End Sub

    ''' <summary>
    ''' Deleting a trigger also switches editing to triggers, so the next key button refills the
    ''' slot that was just cleared.
    ''' </summary>
    Private Sub DeleteMacroKey1_Click(sender As Object, e As RoutedEventArgs) Handles DeleteMacroKey1.Click 'キー削除
        DeleteTriggerKey()
        TriggerChkBox.IsChecked = True
        MacroChkBox.IsChecked = False
        UpdateKeyTextBlock()

    End Sub

    Private Sub DeleteMacroKey2_Click(sender As Object, e As RoutedEventArgs) Handles DeleteMacroKey2.Click 'キー削除
        DeleteMacroKey()
        MacroChkBox.IsChecked = True
        TriggerChkBox.IsChecked = False
        UpdateKeyTextBlock()

    End Sub

    ''' <summary>
    ''' Removes the most recently filled trigger slot, written for the two-slot array. [A, B]
    ''' becomes [A, ""], and [A, ""] becomes ["", ""], because the second-to-last slot is cleared
    ''' only when the last one is already empty.
    ''' </summary>
    Private Sub DeleteTriggerKey()

        Dim selectedItems As MainWindow.ScheduleItemClass = MainForm.MacroList.SelectedItems(0)

        If selectedItems.MacroTriggerList(selectedItems.MacroTriggerList.GetLength(0) - 1) = "" Then
            Array.Clear(selectedItems.MacroTriggerList, selectedItems.MacroTriggerList.GetLength(0) - 2, 1)
        End If
        Array.Clear(selectedItems.MacroTriggerList, selectedItems.MacroTriggerList.GetLength(0) - 1, 1)
    End Sub


    ''' <summary>
    ''' Drops the last row of the macro key array. A single-row array is left unchanged, so row 0 is
    ''' never removed by this method.
    ''' </summary>
    Private Sub DeleteMacroKey()
        Dim selectedItems As MainWindow.ScheduleItemClass = MainForm.MacroList.SelectedItems(0)
        Dim NewMacro(,) As String

        ' Array.Clear on a 2-D array counts elements in row-major order. Starting at (rows − 1) ×
        ' 2 with length 2 therefore covers exactly the last row. Example: 3 rows start at element
        ' 4 and clear elements 4 and 5, which is row 2.
        If selectedItems.MacroKeyList.GetLength(0) > 1 Then
            '配列を初期化する
            Array.Clear(selectedItems.MacroKeyList, (selectedItems.MacroKeyList.GetLength(0) - 1) * 2, 2)

            'キーの数を減らして新しい配列に入れる
            ReDim NewMacro(selectedItems.MacroKeyList.GetLength(0) - 2, 1)
            ' Copies the first rows − 1 rows into the smaller array. Example: 3 rows copy rows 0
            ' and 1 into a 2×2 array.
            For i As Integer = 0 To selectedItems.MacroKeyList.GetLength(0) - 2
                NewMacro(i, 0) = selectedItems.MacroKeyList(i, 0)
                NewMacro(i, 1) = selectedItems.MacroKeyList(i, 1)
            Next

            selectedItems.MacroKeyList = NewMacro
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds both summary strings from the arrays and writes them into the item's MacroKey and
    ''' MacroTrigger text. Other methods in this class use that text: AddLoopNum checks it for "~".
    ''' </summary>
    Private Sub UpdateKeyTextBlock()
        Dim selectedItems As MainWindow.ScheduleItemClass = MainForm.MacroList.SelectedItems(0)

        MacroKeyList.Text = ""
        TriggerKeyList.Text = ""

        For i As Integer = 0 To selectedItems.MacroKeyList.GetLength(0) - 1 'マクロキーリストの更新
            ' Rows with an empty key name are skipped entirely, though the arrow test still counts
            ' them as positions.
            If selectedItems.MacroKeyList(i, 0) <> "" Then
                Dim statusStr As String = Nothing
                ' Example: rows ("", ""), ("A", "True"), ("SLP:100", "") produce "[A|DOWN] →
                ' [SLP:100]". The first row is skipped, A gets an arrow because it is not the last
                ' row, and the sleep entry is shown without a state.
                If selectedItems.MacroKeyList(i, 1).ToString = "True" Then
                    statusStr = "DOWN"
                ElseIf selectedItems.MacroKeyList(i, 1).ToString = "False" Then
                    statusStr = "UP"
                Else
                    statusStr = "CLK"
                End If

                If selectedItems.MacroKeyList(i, 0).Contains("SLP:") Then
                    MacroKeyList.Text += "[" + selectedItems.MacroKeyList(i, 0) + "]"
                Else
                    MacroKeyList.Text += "[" + selectedItems.MacroKeyList(i, 0) + "|" + statusStr + "]"
                End If

                ' The arrow is added after every shown key except the one in the last row.
                If i < selectedItems.MacroKeyList.GetLength(0) - 1 Then
                    MacroKeyList.Text += " → "
                End If

            End If
        Next

        ' Example: triggers [CTRL, A] give "[CTRL] + [A]", and [CTRL, ""] gives "[CTRL]", because
        ' " + " is added only when the next slot is filled.
        For i As Integer = 0 To selectedItems.MacroTriggerList.GetLength(0) - 1 'トリガーリストの更新
            If selectedItems.MacroTriggerList(i) <> "" Then
                TriggerKeyList.Text += "[" + selectedItems.MacroTriggerList(i) + "]"
                If i < selectedItems.MacroTriggerList.GetLength(0) - 1 Then
                    If selectedItems.MacroTriggerList(i + 1) <> "" Then
                        TriggerKeyList.Text += " + "
                    End If
                End If
            End If
        Next

        ''メインのマクロリストに反映
        selectedItems.MacroKey = MacroKeyList.Text
        selectedItems.MacroTrigger = TriggerKeyList.Text

        ' Redraws the main list so the new summaries appear in it.
        MainForm.MacroList.Items.Refresh()
    End Sub

    Private Sub DebugButton_Click(sender As Object, e As RoutedEventArgs) Handles DebugButton.Click '開発者用ボタン

    End Sub

    Private Sub DebugChkBox_Checked(sender As Object, e As RoutedEventArgs) Handles DebugChkBox.Checked

    End Sub

    ''' <summary>
    ''' The first call after the window opens selects the option that matches the item's saved
    ''' LoopKey. Later calls copy the user's choice back into LoopKey. Without the firstLoop guard,
    ''' the default selection would overwrite the saved value.
    ''' </summary>
    Private Sub TriggerLevelComboBox_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles TriggerLevelComboBox.SelectionChanged 'コンボボックス
        Dim selectedItems As MainWindow.ScheduleItemClass = MainForm.MacroList.SelectedItems(0)

        If selectedItems.LoopKey = True And firstLoop = True Then
            MacroLoopT.IsSelected = True
            firstLoop = False
        End If
        If selectedItems.LoopKey = False And firstLoop = True Then
            MacroLoopF.IsSelected = True
            firstLoop = False
        End If

        ' Only the two loop options change LoopKey. Any other selection leaves the stored value as
        ' it is.
        If MacroLoopT.IsSelected Then
            selectedItems.LoopKey = True
        End If
        If MacroLoopF.IsSelected Then
            selectedItems.LoopKey = False
        End If

    End Sub

    ''' <summary>
    ''' Adds a sleep entry named "SLP:" plus the number, for example "250" becomes "SLP:250". KeySet
    ''' rejects it when trigger editing is selected.
    ''' </summary>
    Private Sub AddSleepNum_Click(sender As Object, e As RoutedEventArgs) Handles AddSleepNum.Click 'スリープキー追加
        Try
            ' Convert.ToInt32 throws on empty or non-numeric text and on values outside Int32. The
            ' empty Catch discards this, so bad input simply adds nothing.
            Dim SleepTime = Convert.ToInt32(SleepNum.Text)
            KeySet("SLP:" & SleepTime)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the item's AllKeyUP equal to the check box. Loaded sets the box from the item first,
    ''' so opening the window does not change the value.
    ''' </summary>
    Private Sub AllKeyUPChkBox_Checked(sender As Object, e As RoutedEventArgs) Handles AllKeyUPChkBox.Click 'すべて押した状態を解放するチェックボックス

        Dim selectedItems As MainWindow.ScheduleItemClass = MainForm.MacroList.SelectedItems(0)

        If AllKeyUPChkBox.IsChecked = True Then
            selectedItems.AllKeyUP = True
        Else
            selectedItems.AllKeyUP = False
        End If


    End Sub

    ''' <summary>
    ''' Adds an entry that changes with each run, stored as the two combo texts joined by "~". Both
    ''' ends must be chosen, and a macro may hold only one such entry.
    ''' </summary>
    Private Sub AddLoopNum_Click(sender As Object, e As RoutedEventArgs) Handles AddLoopNum.Click 'ループキー追加
        Try
            Dim num1 = LoopNumComboBox1.Text
            Dim num2 = LoopNumComboBox2.Text

            '選択されていなかったら不許可
            If num1 = "" Then
                If LanguageID = 1 Then
                    MessageBox.Show("このキーはマクロに設定することはできません。" + Environment.NewLine + Environment.NewLine +
                                    "実行ごとに入れ替えるキーの始めが選択されていません。", "ごちゅうい！", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                ElseIf LanguageID = 2 Then
                    MessageBox.Show("This key cannot be set to a macro." + Environment.NewLine + Environment.NewLine +
                                    "[Change Key with Each Run] Start key is not selected. ", "Notis!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End If
                Exit Sub
            End If
            If num2 = "" Then
                If LanguageID = 1 Then
                    MessageBox.Show("このキーはマクロに設定することはできません。" + Environment.NewLine + Environment.NewLine +
                                    "実行ごとに入れ替えるキーの終わりが選択されていません。", "ごちゅうい！", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                ElseIf LanguageID = 2 Then
                    MessageBox.Show("This key cannot be set to a macro." + Environment.NewLine + Environment.NewLine +
                                    "[Change Key with Each Run] End key is not selected. ", "Notis!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End If
                Exit Sub
            End If

            '複数設定できないように
            If MacroKeyList.Text.Contains("~") Then
                If LanguageID = 1 Then
                    MessageBox.Show("このキーは複数設定することはできません。" + Environment.NewLine + Environment.NewLine +
                                    "実行ごとに入れ替えるキーを一度削除してからやり直してください。", "ごちゅうい！", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                ElseIf LanguageID = 2 Then
                    MessageBox.Show("This key cannot be set multiple times." + Environment.NewLine + Environment.NewLine +
                                    "[Change Key with Each Run] Please delete the key and try again.", "Notis!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End If
                Exit Sub
            End If

            ' KeySet refuses "~" entries in trigger mode, so this only works while macro key
            ' editing is selected.
            KeySet(num1 & "~" & num2)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' When the main window has system colors enabled, the section labels and the title switch to
    ''' the window glass brush and highlight text brush.
    ''' </summary>
    Private Sub SystemColor()
        If MainForm.EnableSystemColor.IsChecked Then

            TriggerKeyLabel.Background = SystemParameters.WindowGlassBrush
            TriggerKeyLabel.Foreground = SystemColors.HighlightTextBrush

            MacroKeyLabel.Background = SystemParameters.WindowGlassBrush
            MacroKeyLabel.Foreground = SystemColors.HighlightTextBrush

            DefaltKeyActionLabel.Background = SystemParameters.WindowGlassBrush
            DefaltKeyActionLabel.Foreground = SystemColors.HighlightTextBrush

            ExtendedKeysLabel.Background = SystemParameters.WindowGlassBrush
            ExtendedKeysLabel.Foreground = SystemColors.HighlightTextBrush

            TriggerLevelLabel.Background = SystemParameters.WindowGlassBrush
            TriggerLevelLabel.Foreground = SystemColors.HighlightTextBrush

            LoopNumLabel.Background = SystemParameters.WindowGlassBrush
            LoopNumLabel.Foreground = SystemColors.HighlightTextBrush

            SleepNumLabel.Background = SystemParameters.WindowGlassBrush
            SleepNumLabel.Foreground = SystemColors.HighlightTextBrush

            TitleLabel.Background = SystemParameters.WindowGlassBrush
            TitleLabel.Foreground = SystemColors.HighlightTextBrush
            ' Updates the restore brush too, so clearing a duplicate returns the title to the
            ' accent text color instead of the color captured on load.
            FirstMacroNameColor = TitleLabel.Foreground

        End If
    End Sub

    ''' <summary>
    ''' Shows the mouse button keys and hides the numeric keypad. The switch button for the panel
    ''' being shown is hidden, so only the button for the other panel is visible.
    ''' </summary>
    Private Sub ShowMouseWindow()
        ExtendedKeysMouse.Visibility = Visibility.Hidden

        num0.Visibility = Visibility.Hidden
        num1.Visibility = Visibility.Hidden
        num2.Visibility = Visibility.Hidden
        num3.Visibility = Visibility.Hidden
        num4.Visibility = Visibility.Hidden
        num5.Visibility = Visibility.Hidden
        num6.Visibility = Visibility.Hidden
        num7.Visibility = Visibility.Hidden
        num8.Visibility = Visibility.Hidden
        num9.Visibility = Visibility.Hidden
        numEnter.Visibility = Visibility.Hidden
        numPlus.Visibility = Visibility.Hidden
        numMinus.Visibility = Visibility.Hidden
        numMultiply.Visibility = Visibility.Hidden
        numDivide.Visibility = Visibility.Hidden
        numNumLock.Visibility = Visibility.Hidden
        numDot.Visibility = Visibility.Hidden

        ExtendedKeysNumeric.Visibility = Visibility.Visible

        mouseimage.Visibility = Visibility.Visible
        key_m_clk.Visibility = Visibility.Visible
        key_r_clk.Visibility = Visibility.Visible
        key_l_clk.Visibility = Visibility.Visible
        key_xb1.Visibility = Visibility.Visible
        key_xb2.Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' Mirror of ShowMouseWindow: the keypad keys are shown and the mouse keys are hidden, and the
    ''' switch buttons are swapped the same way.
    ''' </summary>
    Private Sub ShowNumericWindow()
        ExtendedKeysNumeric.Visibility = Visibility.Hidden

        mouseimage.Visibility = Visibility.Hidden
        key_m_clk.Visibility = Visibility.Hidden
        key_r_clk.Visibility = Visibility.Hidden
        key_l_clk.Visibility = Visibility.Hidden
        key_xb1.Visibility = Visibility.Hidden
        key_xb2.Visibility = Visibility.Hidden

        ExtendedKeysMouse.Visibility = Visibility.Visible

        num0.Visibility = Visibility.Visible
        num1.Visibility = Visibility.Visible
        num2.Visibility = Visibility.Visible
        num3.Visibility = Visibility.Visible
        num4.Visibility = Visibility.Visible
        num5.Visibility = Visibility.Visible
        num6.Visibility = Visibility.Visible
        num7.Visibility = Visibility.Visible
        num8.Visibility = Visibility.Visible
        num9.Visibility = Visibility.Visible
        numEnter.Visibility = Visibility.Visible
        numPlus.Visibility = Visibility.Visible
        numMinus.Visibility = Visibility.Visible
        numMultiply.Visibility = Visibility.Visible
        numDivide.Visibility = Visibility.Visible
        numNumLock.Visibility = Visibility.Visible
        numDot.Visibility = Visibility.Visible

    End Sub

    Private Sub ExtendedKeysMouse_Click(sender As Object, e As RoutedEventArgs) Handles ExtendedKeysMouse.Click 'マウスボタン表示
        ShowMouseWindow()
    End Sub

    Private Sub ExtendedKeysNumeric_Click(sender As Object, e As RoutedEventArgs) Handles ExtendedKeysNumeric.Click 'テンキー表示
        ShowNumericWindow()
    End Sub

    ''' <summary>
    ''' Finds the language selected in the main window and applies it to this window. The number it
    ''' picks becomes LanguageID, which chooses the language of every warning box in this class.
    ''' </summary>
    Private Sub LanguageSelectionChange()
        Dim LangJP = 1
        Dim LangEN = 2
        With MainForm
            ' For the automatic option, only the two exact item contents shown here switch the
            ' language. Any other content leaves LanguageID and the labels unchanged.
            If .Lang_System.IsSelected Then
                If .Lang_System.Content = "自動(JP)" Then
                    SystemLanguage(LangJP)
                    LanguageID = LangJP
                End If
                If .Lang_System.Content = "AUTO(US)" Then
                    SystemLanguage(LangEN)
                    LanguageID = LangEN
                End If
            ElseIf .Lang_JP.IsSelected Then
                SystemLanguage(LangJP)
                LanguageID = LangJP
            ElseIf .Lang_EN.IsSelected Then
                SystemLanguage(LangEN)
                LanguageID = LangEN
            End If


        End With

    End Sub

    ''' <summary>
    ''' 1 applies Japanese texts and 2 applies English texts. Any other number changes nothing. The
    ''' font sizes of AllKeyUPChkBox and LoopNumLabel change with the language.
    ''' </summary>
    Private Sub SystemLanguage(LangNum As Integer)
        If LangNum = 1 Then
            ExtendedKeysLabel.Content = "拡張キー"
            ExtendedKeysMouse.Content = "マウスボタンを表示"
            ExtendedKeysNumeric.Content = "テンキーを表示"

            DefaltKeyActionLabel.Content = "キーの状態"

            DeleteMacroKey1.Content = "キーの削除"
            DeleteMacroKey2.Content = "キーの削除"

            TriggerChkBox.Content = "トリガーキーを編集する"
            MacroChkBox.Content = "マクロキーを編集する"

            AllKeyUPChkBox.Content = "トリガーの解放で押したままのキーを離す"
            AllKeyUPChkBox.FontSize = 16

            keystatedown.Content = "押したまま"
            keystateup.Content = "離す"
            keystateclick.Content = "クリック"


            MacroLoopT.Content = "繰り返す"
            MacroLoopF.Content = "繰り返さない"


            TriggerLevelLabel.Content = "キーが押されてる間"
            MacroKeyLabel.Content = "マクロキー"
            TriggerKeyLabel.Content = "トリガーキー(2つまで！)"
            TitleLabel.Content = "マクロ名"
            SleepNumLabel.Content = "スリープキー(ミリ秒)"
            AddSleepNum.Content = "追加！"

            AddLoopNum.Content = "追加！"
            LoopNumLabel.Content = "実行ごとに変わるキー"
            LoopNumLabel.FontSize = 12

        ElseIf LangNum = 2 Then
            ExtendedKeysLabel.Content = "Extended Key"
            ExtendedKeysMouse.Content = "Show MouseButton"
            ExtendedKeysNumeric.Content = "Show NumericKeypad"


            DefaltKeyActionLabel.Content = "Key Status"

            DeleteMacroKey1.Content = "Delete Key"
            DeleteMacroKey2.Content = "Delete Key"

            TriggerChkBox.Content = "Edit TriggerKey"
            MacroChkBox.Content = "Edit MacroKey"

            AllKeyUPChkBox.Content = "Release DownedKey, when TriggerKey release"
            AllKeyUPChkBox.FontSize = 12

            keystatedown.Content = "DOWN"
            keystateup.Content = "UP"
            keystateclick.Content = "CLICK"


            MacroLoopT.Content = "Repeat"
            MacroLoopF.Content = "NotRepeat"


            TriggerLevelLabel.Content = "While Keys Hold Down"
            MacroKeyLabel.Content = "MacroKey"
            TriggerKeyLabel.Content = "TriggerKey(Up to 2!)"
            TitleLabel.Content = "MacroName"
            SleepNumLabel.Content = "SleepKey(milliseconds)"
            AddSleepNum.Content = "Add！!"

            AddLoopNum.Content = "Add！!"
            LoopNumLabel.Content = "Change Key with Each Run"
            LoopNumLabel.FontSize = 10

        End If
    End Sub

    ''' <summary>
    ''' Each key button passes a fixed name to KeySet. That name is what gets stored in the item's
    ''' arrays and shown between brackets in the summaries.
    ''' </summary>
    Private Sub Key_esc_Click(sender As Object, e As RoutedEventArgs) Handles key_esc.Click 'ESC
        KeySet("ESC")
    End Sub

    Private Sub Key_shift_Click(sender As Object, e As RoutedEventArgs) Handles key_shift.Click 'SHIFT-L
        KeySet("SHIFT")
    End Sub

    Private Sub Key_alt_Click(sender As Object, e As RoutedEventArgs) Handles key_alt.Click 'ALT-L
        KeySet("ALT")
    End Sub

    Private Sub Key_ctrl_Click(sender As Object, e As RoutedEventArgs) Handles key_ctrl.Click 'CTRL-L
        KeySet("CTRL")
    End Sub

    Private Sub Key_shift_Click2(sender As Object, e As RoutedEventArgs) Handles key_shift2.Click 'SHIFT-R
        KeySet("SHIFT-R")
    End Sub

    Private Sub Key_alt_Click2(sender As Object, e As RoutedEventArgs) Handles key_alt2.Click 'ALT-R
        KeySet("ALT-R")
    End Sub

    Private Sub Key_ctrl_Click2(sender As Object, e As RoutedEventArgs) Handles key_ctrl2.Click 'CTRL-R
        KeySet("CTRL-R")
    End Sub

    Private Sub Key_enter_Click(sender As Object, e As RoutedEventArgs) Handles key_enter.Click 'Enter
        KeySet("ENTER")
    End Sub

    Private Sub Key_space_Click(sender As Object, e As RoutedEventArgs) Handles key_space.Click 'Space
        KeySet("SPACE")
    End Sub

    Private Sub Key_insert(sender As Object, e As RoutedEventArgs) Handles key_ins.Click 'insert
        KeySet("INSERT")
    End Sub

    Private Sub Key_delete(sender As Object, e As RoutedEventArgs) Handles key_del.Click 'delete
        KeySet("DELETE")
    End Sub

    Private Sub Key_up_Click(sender As Object, e As RoutedEventArgs) Handles key_up.Click
        KeySet("UP")
    End Sub

    Private Sub Key_down_Click(sender As Object, e As RoutedEventArgs) Handles key_down.Click
        KeySet("DOWN")
    End Sub

    Private Sub Key_left_Click(sender As Object, e As RoutedEventArgs) Handles key_left.Click
        KeySet("LEFT")
    End Sub

    Private Sub Key_right_Click(sender As Object, e As RoutedEventArgs) Handles key_right.Click
        KeySet("RIGHT")
    End Sub

    Private Sub Key_a_Click(sender As Object, e As RoutedEventArgs) Handles key_a.Click
        KeySet("A")
    End Sub

    Private Sub Key_b_Click(sender As Object, e As RoutedEventArgs) Handles key_b.Click
        KeySet("B")
    End Sub

    Private Sub Key_c_Click(sender As Object, e As RoutedEventArgs) Handles key_c.Click
        KeySet("C")
    End Sub

    Private Sub Key_d_Click(sender As Object, e As RoutedEventArgs) Handles key_d.Click
        KeySet("D")
    End Sub

    Private Sub Key_e_Click(sender As Object, e As RoutedEventArgs) Handles key_e.Click
        KeySet("E")
    End Sub

    Private Sub Key_f_Click(sender As Object, e As RoutedEventArgs) Handles key_f.Click
        KeySet("F")
    End Sub

    Private Sub Key_g_Click(sender As Object, e As RoutedEventArgs) Handles key_g.Click
        KeySet("G")
    End Sub

    Private Sub Key_h_Click(sender As Object, e As RoutedEventArgs) Handles key_h.Click
        KeySet("H")
    End Sub

    Private Sub Key_i_Click(sender As Object, e As RoutedEventArgs) Handles key_i.Click
        KeySet("I")
    End Sub

    Private Sub Key_j_Click(sender As Object, e As RoutedEventArgs) Handles key_j.Click
        KeySet("J")
    End Sub

    Private Sub Key_k_Click(sender As Object, e As RoutedEventArgs) Handles key_k.Click
        KeySet("K")
    End Sub

    Private Sub Key_l_Click(sender As Object, e As RoutedEventArgs) Handles key_l.Click
        KeySet("L")
    End Sub

    Private Sub Key_m_Click(sender As Object, e As RoutedEventArgs) Handles key_m.Click
        KeySet("M")
    End Sub

    Private Sub Key_n_Click(sender As Object, e As RoutedEventArgs) Handles key_n.Click
        KeySet("N")
    End Sub

    Private Sub Key_o_Click(sender As Object, e As RoutedEventArgs) Handles key_o.Click
        KeySet("O")
    End Sub

    Private Sub Key_p_Click(sender As Object, e As RoutedEventArgs) Handles key_p.Click
        KeySet("P")
    End Sub

    Private Sub Key_q_Click(sender As Object, e As RoutedEventArgs) Handles key_q.Click
        KeySet("Q")
    End Sub

    Private Sub Key_r_Click(sender As Object, e As RoutedEventArgs) Handles key_r.Click
        KeySet("R")
    End Sub

    Private Sub Key_s_Click(sender As Object, e As RoutedEventArgs) Handles key_s.Click
        KeySet("S")
    End Sub

    Private Sub Key_t_Click(sender As Object, e As RoutedEventArgs) Handles key_t.Click
        KeySet("T")
    End Sub

    Private Sub Key_u_Click(sender As Object, e As RoutedEventArgs) Handles key_u.Click
        KeySet("U")
    End Sub

    Private Sub Key_v_Click(sender As Object, e As RoutedEventArgs) Handles key_v.Click
        KeySet("V")
    End Sub

    Private Sub Key_w_Click(sender As Object, e As RoutedEventArgs) Handles key_w.Click
        KeySet("W")
    End Sub

    Private Sub Key_x_Click(sender As Object, e As RoutedEventArgs) Handles key_x.Click
        KeySet("X")
    End Sub

    Private Sub Key_y_Click(sender As Object, e As RoutedEventArgs) Handles key_y.Click
        KeySet("Y")
    End Sub

    Private Sub Key_z_Click(sender As Object, e As RoutedEventArgs) Handles key_z.Click
        KeySet("Z")
    End Sub

    ''' <summary>
    ''' Digits and the grave accent are stored as their plain characters.
    ''' </summary>
    Private Sub key_AccentGrave_Click(sender As Object, e As RoutedEventArgs) Handles key_AccentGrave.Click
        KeySet("`")
    End Sub

    Private Sub Key_1_Click(sender As Object, e As RoutedEventArgs) Handles key_1.Click
        KeySet("1")
    End Sub

    Private Sub Key_2_Click(sender As Object, e As RoutedEventArgs) Handles key_2.Click
        KeySet("2")
    End Sub

    Private Sub Key_3_Click(sender As Object, e As RoutedEventArgs) Handles key_3.Click
        KeySet("3")
    End Sub

    Private Sub Key_4_Click(sender As Object, e As RoutedEventArgs) Handles key_4.Click
        KeySet("4")
    End Sub

    Private Sub Key_5_Click(sender As Object, e As RoutedEventArgs) Handles key_5.Click
        KeySet("5")
    End Sub

    Private Sub Key_6_Click(sender As Object, e As RoutedEventArgs) Handles key_6.Click
        KeySet("6")
    End Sub

    Private Sub Key_7_Click(sender As Object, e As RoutedEventArgs) Handles key_7.Click
        KeySet("7")
    End Sub

    Private Sub Key_8_Click(sender As Object, e As RoutedEventArgs) Handles key_8.Click
        KeySet("8")
    End Sub

    Private Sub Key_9_Click(sender As Object, e As RoutedEventArgs) Handles key_9.Click
        KeySet("9")
    End Sub

    Private Sub Key_0_Click(sender As Object, e As RoutedEventArgs) Handles key_0.Click
        KeySet("0")
    End Sub

    Private Sub Key_f1_Click(sender As Object, e As RoutedEventArgs) Handles key_f1.Click
        KeySet("F1")
    End Sub

    Private Sub Key_f2_Click(sender As Object, e As RoutedEventArgs) Handles key_f2.Click
        KeySet("F2")
    End Sub

    Private Sub Key_f3_Click(sender As Object, e As RoutedEventArgs) Handles key_f3.Click
        KeySet("F3")
    End Sub

    Private Sub Key_f4_Click(sender As Object, e As RoutedEventArgs) Handles key_f4.Click
        KeySet("F4")
    End Sub

    Private Sub Key_f5_Click(sender As Object, e As RoutedEventArgs) Handles key_f5.Click
        KeySet("F5")
    End Sub

    Private Sub Key_f6_Click(sender As Object, e As RoutedEventArgs) Handles key_f6.Click
        KeySet("F6")
    End Sub

    Private Sub Key_f7_Click(sender As Object, e As RoutedEventArgs) Handles key_f7.Click
        KeySet("F7")
    End Sub

    Private Sub Key_f8_Click(sender As Object, e As RoutedEventArgs) Handles key_f8.Click
        KeySet("F8")
    End Sub

    Private Sub Key_f9_Click(sender As Object, e As RoutedEventArgs) Handles key_f9.Click
        KeySet("F9")
    End Sub

    Private Sub Key_f10_Click(sender As Object, e As RoutedEventArgs) Handles key_f10.Click
        KeySet("F10")
    End Sub

    Private Sub Key_f11_Click(sender As Object, e As RoutedEventArgs) Handles key_f11.Click
        KeySet("F11")
    End Sub

    Private Sub Key_f12_Click(sender As Object, e As RoutedEventArgs) Handles key_f12.Click
        KeySet("F12")
    End Sub

    ''' <summary>
    ''' Mouse buttons use the names R-CLK, M-CLK, L-CLK, XB1 and XB2, and KeySet stores them like
    ''' any keyboard key.
    ''' </summary>
    Private Sub Key_r_clk_Click(sender As Object, e As RoutedEventArgs) Handles key_r_clk.Click
        KeySet("R-CLK")
    End Sub

    Private Sub Key_m_clk_Click(sender As Object, e As RoutedEventArgs) Handles key_m_clk.Click
        KeySet("M-CLK")
    End Sub

    Private Sub Key_l_clk_Click(sender As Object, e As RoutedEventArgs) Handles key_l_clk.Click
        KeySet("L-CLK")
    End Sub

    Private Sub Key_xb1_clk_Click(sender As Object, e As RoutedEventArgs) Handles key_xb1.Click
        KeySet("XB1")
    End Sub

    Private Sub Key_xb2_clk_Click(sender As Object, e As RoutedEventArgs) Handles key_xb2.Click
        KeySet("XB2")
    End Sub

    Private Sub Key_minus_Click(sender As Object, e As RoutedEventArgs) Handles key_minus.Click
        KeySet("-")
    End Sub

    Private Sub Key_plus_Click(sender As Object, e As RoutedEventArgs) Handles key_plus.Click
        KeySet("+")
    End Sub

    ''' <summary>
    ''' Some keys use words instead of their characters, and some include spaces: "comma", "period",
    ''' " [ ", " ] ", " ? " and " \ ". Those exact strings are stored.
    ''' </summary>
    Private Sub Key_commas_Click(sender As Object, e As RoutedEventArgs) Handles key_comma.Click
        KeySet("comma")
    End Sub

    Private Sub Key_periods_Click(sender As Object, e As RoutedEventArgs) Handles key_period.Click
        KeySet("period")
    End Sub

    Private Sub Key_OpenBrackets_Click(sender As Object, e As RoutedEventArgs) Handles key_OpenBrackets.Click
        KeySet(" [ ")
    End Sub

    Private Sub Key_CloseBrackets_Click(sender As Object, e As RoutedEventArgs) Handles key_CloseBrackets.Click
        KeySet(" ] ")
    End Sub

    Private Sub Key_Back_Click(sender As Object, e As RoutedEventArgs) Handles key_back.Click
        KeySet("Back")
    End Sub

    Private Sub Key_question_Click(sender As Object, e As RoutedEventArgs) Handles key_question.Click
        KeySet(" ? ")
    End Sub

    Private Sub Key_Pipe_Click(sender As Object, e As RoutedEventArgs) Handles key_pipe.Click
        KeySet(" \ ")
    End Sub

    Private Sub Key_Tab_Click(sender As Object, e As RoutedEventArgs) Handles key_tab.Click
        KeySet("Tab")
    End Sub

    ''' <summary>
    ''' Chr(34) is the double quote, so the stored name is an apostrophe, a space and a double
    ''' quote.
    ''' </summary>
    Private Sub Key_Quotes_Click(sender As Object, e As RoutedEventArgs) Handles key_Quotes.Click
        KeySet("' " + Chr(34))
    End Sub

    Private Sub Key_Semicolon_Click(sender As Object, e As RoutedEventArgs) Handles key_Semicolon.Click
        KeySet("; :")
    End Sub

    ''' <summary>
    ''' Keypad keys are stored with a "num" prefix, which keeps them apart from the digit keys on
    ''' the main keyboard.
    ''' </summary>
    Private Sub Key_num1_Click(sender As Object, e As RoutedEventArgs) Handles num1.Click
        KeySet("num1")
    End Sub

    Private Sub Key_num2_Click(sender As Object, e As RoutedEventArgs) Handles num2.Click
        KeySet("num2")
    End Sub

    Private Sub Key_num3_Click(sender As Object, e As RoutedEventArgs) Handles num3.Click
        KeySet("num3")
    End Sub

    Private Sub Key_num4_Click(sender As Object, e As RoutedEventArgs) Handles num4.Click
        KeySet("num4")
    End Sub

    Private Sub Key_num5_Click(sender As Object, e As RoutedEventArgs) Handles num5.Click
        KeySet("num5")
    End Sub

    Private Sub Key_num6_Click(sender As Object, e As RoutedEventArgs) Handles num6.Click
        KeySet("num6")
    End Sub

    Private Sub Key_num7_Click(sender As Object, e As RoutedEventArgs) Handles num7.Click
        KeySet("num7")
    End Sub

    Private Sub Key_num8_Click(sender As Object, e As RoutedEventArgs) Handles num8.Click
        KeySet("num8")
    End Sub

    Private Sub Key_num9_Click(sender As Object, e As RoutedEventArgs) Handles num9.Click
        KeySet("num9")
    End Sub

    Private Sub Key_num0_Click(sender As Object, e As RoutedEventArgs) Handles num0.Click
        KeySet("num0")
    End Sub

    Private Sub Key_numEnter_Click(sender As Object, e As RoutedEventArgs) Handles numEnter.Click
        KeySet("numEnter")
    End Sub

    Private Sub Key_numPlus_Click(sender As Object, e As RoutedEventArgs) Handles numPlus.Click
        KeySet("numPlus")
    End Sub

    Private Sub Key_numMinus_Click(sender As Object, e As RoutedEventArgs) Handles numMinus.Click
        KeySet("numMinus")
    End Sub

    Private Sub Key_numMultiply_Click(sender As Object, e As RoutedEventArgs) Handles numMultiply.Click
        KeySet("numMultiply")
    End Sub

    Private Sub Key_numDivide_Click(sender As Object, e As RoutedEventArgs) Handles numDivide.Click
        KeySet("numDivide")
    End Sub

    Private Sub Key_numNumLock_Click(sender As Object, e As RoutedEventArgs) Handles numNumLock.Click
        KeySet("numNumLock")
    End Sub

    Private Sub Key_numDot_Click(sender As Object, e As RoutedEventArgs) Handles numDot.Click
        KeySet("numDot")
    End Sub

End Class
