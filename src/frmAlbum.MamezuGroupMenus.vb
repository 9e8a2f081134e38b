' Menu handlers on the album form that resize or delete the focused Mamezu item, record the chosen
' word tabs, and write the album's group name into a page header or footer. The Mamezu and
' group-name handlers do nothing while m_FlagDraw or m_FlagPrePrint is set, and call DoEvents
' before working. Both then turn m_PageNumL and LayoutType into an index. The Mamezu handler maps
' the focused item to a slot in the album-wide arrays, changes or deletes it, then marks the album
' dirty and reserves an undo entry. The group-name handler picks the target page, grows the header
' or footer arrays if needed, and refreshes them.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cAlbumMamezuArray
Imports FreePhotomasterPro.NET.cAlbumLayout
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cAlbum1
Imports FreePhotomasterPro.NET.cAlbumObjectDraw
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoReserve
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoDef
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAlbumMultiShow
Imports FreePhotomasterPro.NET.cAlbumMamezuDraw
Imports FreePhotomasterPro.NET.cPageAttribute


Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    Private Sub mnuMamezuEdit3_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim itmX As Integer

        Dim Index As Integer
        Dim IndexMamezu As Integer
        Dim StartNum0 As Integer
        Dim StartNum1 As Integer
        Dim GroupIndexNumber As Integer

        ' The menu item's Tag selects the action: 1 grows, 2 shrinks, 4 deletes the focused item,
        ' 5 deletes it and those after it, 6 deletes all. Any other value changes nothing but
        ' still reaches the dirty flag and the undo reservation.
        Index = CType(CType(sender, ToolStripMenuItem).Tag, System.Int32)

        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        System.Windows.Forms.Application.DoEvents()

        If LayoutType = LayoutPage.SinglePage Then
            '' SinglePage
            StartNum1 = m_PageNumL
            StartNum0 = 0
        Else '' LayoutType = LayoutPage.Single_DoublePage Or LayoutType = LayoutPage.Multi_Page
            '' Single_DoublePage
            '' Multi_Page
            If m_PageNumL = 0 Then
                ' When the left page is 0 in a non-single layout, counting starts from page 1, and
                ' GetKosu(0) is kept in StartNum0 so it can be subtracted from the total below.
                itmX = GetKosu(m_PageNumL)
                StartNum1 = 1
                StartNum0 = itmX
            Else
                StartNum1 = m_PageNumL
                StartNum0 = 0
            End If
        End If

        ' This turns the focused index on the page into an album-wide slot. For example, in
        ' SinglePage with m_PageNumL = 3, GetTotalKosu(2) = 10 and focus 4, the result is 10 + 4 +
        ' 1 - 0 = 15.
        GroupIndexNumber = GetTotalKosu(StartNum1 - 1) + m_GetFocusPTCIndex + 1 - StartNum0

        Select Case Index
            Case 1
                ' The size steps one level up: Minimum, Small, Medium, Large. At Large the Sub
                ' exits, so there is no redraw, no dirty flag and no undo entry.
                Select Case MamezuSizeArray(GroupIndexNumber)
                    Case cAlbumMamezuArray.EnumMamezuSize.MM_Minimum
                        MamezuSizeArray(GroupIndexNumber) = cAlbumMamezuArray.EnumMamezuSize.MM_Small
                    Case cAlbumMamezuArray.EnumMamezuSize.MM_Small
                        MamezuSizeArray(GroupIndexNumber) = cAlbumMamezuArray.EnumMamezuSize.MM_Medium
                    Case cAlbumMamezuArray.EnumMamezuSize.MM_Medium
                        MamezuSizeArray(GroupIndexNumber) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
                    Case cAlbumMamezuArray.EnumMamezuSize.MM_Large
                        Exit Sub
                End Select

                ' The item is redrawn at its new size, using its stored picture from
                ' MamezuPicArray.
                MamezuPictureShow(ExMamezu(m_GetFocusPTCIndex), GroupIndexNumber, MamezuPicArray(GroupIndexNumber), PictureFrom.MM_FromAlbum)


            Case 2
                ' This is the reverse ladder. At Minimum it exits early the same way, with no
                ' redraw, dirty flag or undo entry.
                Select Case MamezuSizeArray(GroupIndexNumber)
                    Case cAlbumMamezuArray.EnumMamezuSize.MM_Large
                        MamezuSizeArray(GroupIndexNumber) = cAlbumMamezuArray.EnumMamezuSize.MM_Medium
                    Case cAlbumMamezuArray.EnumMamezuSize.MM_Medium
                        MamezuSizeArray(GroupIndexNumber) = cAlbumMamezuArray.EnumMamezuSize.MM_Small
                    Case cAlbumMamezuArray.EnumMamezuSize.MM_Small
                        MamezuSizeArray(GroupIndexNumber) = cAlbumMamezuArray.EnumMamezuSize.MM_Minimum
                    Case cAlbumMamezuArray.EnumMamezuSize.MM_Minimum
                        Exit Sub
                End Select

                MamezuPictureShow(ExMamezu(m_GetFocusPTCIndex), GroupIndexNumber, MamezuPicArray(GroupIndexNumber), PictureFrom.MM_FromAlbum)


            Case 4
                ' The focus must lie within ExMamezu's bounds. If it is negative or too large,
                ' nothing is deleted, but the dirty flag and undo reservation below still run.
                If m_GetFocusPTCIndex >= 0 And m_GetFocusPTCIndex <= GetUbound(ExMamezu, 0) Then
                    DeleteThisMamezu(m_GetFocusPTCIndex)
                End If
            Case 5
                If m_GetFocusPTCIndex >= 0 And m_GetFocusPTCIndex <= GetUbound(ExMamezu, 0) Then
                    DeleteAfterThisMamezu(m_GetFocusPTCIndex)
                End If
            Case 6
                DeleteAllMamezu()

        End Select

        SetAlbumDirty()

        ' An undo entry is reserved on every path that did not exit early, even when nothing was
        ' changed.
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
    End Sub

    Private Sub mnuGroupe_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim GroupeTabIndex As Integer

        GroupeTabIndex = CType(CType(sender, ToolStripMenuItem).Tag, System.Int32)
        ' Only the header/text word tab from the Tag is stored; nothing is redrawn here.
        m_RegWordTabTC = GroupeTabIndex

    End Sub

    Private Sub mnuHFGroupe_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim WordTabIndex As Integer

        WordTabIndex = CType(CType(sender, ToolStripMenuItem).Tag, System.Int32)
        ' Only the footer word tab is stored; nothing is redrawn here.
        m_RegWordTabHF = WordTabIndex

    End Sub


    Private Sub mnuInputGroupName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInputGroupName.Click

        Dim GroupName As String
        Dim PageIndex As Integer

        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        System.Windows.Forms.Application.DoEvents()

        If LayoutType = LayoutPage.SinglePage Then
            PageIndex = m_PageNumL

        ElseIf LayoutType = LayoutPage.Single_DoublePage Then

            ' In the two-page layout, a selected index of 0 means the left page; any other value
            ' means the right page, m_PageNumL + 1. If neither header nor footer is selected,
            ' PageIndex stays 0.
            If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                If m_FlagHeaderSelectedIndex = 0 Then
                    PageIndex = m_PageNumL
                Else
                    PageIndex = m_PageNumL + 1
                End If

            ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                If m_FlagFooterSelectedIndex = 0 Then
                    PageIndex = m_PageNumL
                Else
                    PageIndex = m_PageNumL + 1
                End If
            End If

        Else

            ' In multi-page layout, page 0 maps to page 1 and the last page maps to itself. Other
            ' pages use the same left/right choice as the two-page layout.
            Select Case m_PageNumL
                Case 0
                    PageIndex = 1
                Case m_TotalpageNum
                    PageIndex = m_TotalpageNum
                Case Else
                    If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                        If m_FlagHeaderSelectedIndex = 0 Then
                            PageIndex = m_PageNumL
                        Else
                            PageIndex = m_PageNumL + 1
                        End If

                    ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                        If m_FlagFooterSelectedIndex = 0 Then
                            PageIndex = m_PageNumL
                        Else
                            PageIndex = m_PageNumL + 1
                        End If
                    End If
            End Select


        End If

        GroupName = GetAlbumGroupName(m_AlbumTabIndex)

        If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
            ' Both the text array and the RTF array are grown together to PageIndex, so the index
            ' is valid in each. ReDim Preserve keeps the existing entries.
            If PageIndex > GetUbound(HeaderArray, 0) Then
                ReDim Preserve HeaderArray(PageIndex)
                ReDim Preserve RTFHeaderArray(PageIndex)
            End If

            HeaderArray(PageIndex) = GroupName
            ' The page's RTF entry is cleared at the same time as its plain text is set.
            RTFHeaderArray(PageIndex) = String.Empty

            HeaderRenewal()
        Else
            If PageIndex > GetUbound(FooterArray, 0) Then
                ReDim Preserve FooterArray(PageIndex)
                ReDim Preserve RTFFooterArray(PageIndex)
            End If

            FooterArray(PageIndex) = GroupName
            RTFFooterArray(PageIndex) = String.Empty

            FooterRenewal()
        End If

        SetAlbumDirty()

    End Sub


End Class
End Namespace
