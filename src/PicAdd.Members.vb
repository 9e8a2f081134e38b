' Rebuilds only the right page's layout, then shows and repaints its panel and page-number label
' when they exist. It finally updates the page stripe and the page-number text from the left page
' number and the total page count.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class PicAdd

    ''' <summary>
    ''' 見開きで右ページだけを並べ直して表示する（左ページはそのまま。写真を右ページに追加するとき）。
    ''' アルバム欄の LayoutChange の見開きの処理のうち、右ページの分。
    ''' </summary>
    Private Sub LayoutChangeRightOnly()
        With cAlbum1.m_AlbumForm
            cAlbumLayout.LayoutChangeR()
            If .PagePanel(1) IsNot Nothing Then
                .PagePanel(1).Visible = True
                .PagePanel(1).Refresh()
            End If
            If .LabelPageNum(1) IsNot Nothing Then
                .LabelPageNum(1).Visible = True
                .LabelPageNum(1).Refresh()
            End If
        End With
        cAlbum1.PageStripeVisible()
        cAlbum1.m_AlbumForm.LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
    End Sub

End Class
End Namespace
