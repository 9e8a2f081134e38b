' Fills toolbar combo boxes with fixed choices: font sizes, and frame-line styles that can be
' extended with two underline styles. The two Initial routines also pick a default item and
' disable the box, so the caller must enable it later. SetComboBoxOuterLine only refills the list.
Namespace FreePhotomasterPro.NET
Module mToolStripCombo

    'フォントサイズのコンボボックス初期設定
    Public Sub InitialSetComboFontSize(ByVal ComboFontSize As System.Windows.Forms.ToolStripComboBox)
        With ComboFontSize
            .BeginUpdate()
            .Items.Clear()
            Dim i As Integer
            ' Steps of 1 up to 19, then steps of 2 from 20 to 40, give 14 + 11 = 25 entries.
            For i = 6 To 19
                .Items.Add(i.ToString)
            Next

            For i = 20 To 40 Step 2
                .Items.Add(i.ToString)
            Next

            ' Index 3 is "9", the fourth entry after 6, 7 and 8.
            .SelectedIndex = 3
            .EndUpdate()
            .Enabled = False
        End With
    End Sub

    '枠付き線コンボボックス初期設定
    Public Sub InitialSetComboBoxOuterLine(ByVal ComboBoxOuterLine As System.Windows.Forms.ToolStripComboBox)
        With ComboBoxOuterLine
            .BeginUpdate()

            .Items.Clear()

            .Items.Add("枠無")
            .Items.Add("細枠")
            .Items.Add("太枠")
            .Items.Add("点線枠")
            .Items.Add("破線枠")

            ' Index 2 is the third style in the list.
            .SelectedIndex = 2
            .EndUpdate()
            .Enabled = False
        End With
    End Sub

    '枠付き線コンボボックスに項目を登録
    Public Sub SetComboBoxOuterLine(ByVal ComboBoxOuterLine As System.Windows.Forms.ToolStripComboBox, ByVal blnFlagUnderLine As Boolean)
        With ComboBoxOuterLine
            .BeginUpdate()

            .Items.Clear()

            .Items.Add("枠無")
            .Items.Add("細枠")
            .Items.Add("太枠")
            .Items.Add("点線枠")
            .Items.Add("破線枠")
            ' With the flag the list has 7 entries, otherwise 5. No SelectedIndex is set here, and
            ' Enabled is left as it was.
            If blnFlagUnderLine = True Then
                .Items.Add("細下線")
                .Items.Add("太下線")
            End If

            .EndUpdate()
        End With
    End Sub

End Module
End Namespace
