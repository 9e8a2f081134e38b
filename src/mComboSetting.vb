' Fills the format-setting combo boxes. Font names come from mFontName's list, which is built the
' first time it is needed. Item i of the size list shows retFontSize(i), so the item index is the
' size index. The two toolbar combos are handed on to mToolStripCombo unchanged.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 書式設定のコンボボックス（フォント名・フォントサイズ・枠線）に項目を入れる。
''' フォントサイズの並びは cDrawPicture.retFontSize / retFontListIndex と同じ
''' （添字 0～14 が 6～20pt、15 以降が 22pt から 2pt おきに m_MaxFontSize まで）。
''' </summary>
Module mComboSetting

    '一覧に出す最大のフォントサイズ（最大の添字は 13 + (m_MaxFontSize - 20) / 2 + 1 = 40）
    Public m_MaxFontSize As Integer = 72

    'フォント名のコンボボックス（mFontName.FontNameArray の並び）
    Public Sub ComboFontNameSetting(ByVal ComboFontName As System.Windows.Forms.ComboBox)
        Dim Index As Integer
        If mFontName.FontNameArray Is Nothing Then mFontName.SetFontNameArray()
        With ComboFontName
            ' BeginUpdate and EndUpdate keep the box from redrawing after each added item.
            .BeginUpdate()
            .Items.Clear()
            For Index = 0 To cDrawPicture.GetUbound(mFontName.FontNameArray, 0)
                .Items.Add(mFontName.GetFontNameArray(Index))
            Next
            .EndUpdate()
        End With
    End Sub

    'フォントサイズのコンボボックス
    Public Sub ComboFontSizeSetting(ByVal ComboFontSize As System.Windows.Forms.ComboBox)
        Dim Index As Integer
        With ComboFontSize
            .BeginUpdate()
            .Items.Clear()
            ' The bound uses integer division: with m_MaxFontSize 72 it is 13 + 26 + 1 = 40,
            ' giving 41 items. An odd maximum such as 71 gives 13 + 25 + 1 = 39.
            For Index = 0 To 13 + (m_MaxFontSize - 20) \ 2 + 1
                .Items.Add(cDrawPicture.retFontSize(Index).ToString)
            Next
            .EndUpdate()
        End With
    End Sub

    'ツールバーのフォントサイズ・枠線のコンボボックス（mToolStripCombo のもの）
    Public Sub InitialSetComboFontSize(ByVal ComboFontSize As System.Windows.Forms.ToolStripComboBox)
        mToolStripCombo.InitialSetComboFontSize(ComboFontSize)
    End Sub

    Public Sub InitialSetComboBoxOuterLine(ByVal ComboBoxOuterLine As System.Windows.Forms.ToolStripComboBox)
        mToolStripCombo.InitialSetComboBoxOuterLine(ComboBoxOuterLine)
    End Sub

End Module
End Namespace
