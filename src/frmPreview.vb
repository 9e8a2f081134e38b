' Print preview window that is reused rather than rebuilt. A user close is turned into a hide, so
' the report components survive for the next print. Each time the window becomes visible, it
' returns to page 1. ShowPage is the single place that clamps the page number, writes the "n/N"
' text, drives the report's ViewPage and enables the navigation buttons. Every navigation button
' only changes emPageNum and then calls ShowPage. cPublicVar.FlagPrintPreviewFormShown follows the
' window's visibility, and both hide paths re-enable the album toolbar.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 印刷プレビュー画面（cPrinterSetting.PrintPreviewForm）。
    ''' 印刷とエクセル保存に使うレポートの部品（XlsxReport1、エクセル97用の XlsReport1）を持ち、
    ''' 作ったページを1ページずつ表示する。
    ''' </summary>
    Public Class frmPreview
        Inherits System.Windows.Forms.Form

        Friend WithEvents XlsxReport1 As AxXlsxReport.AxXlsxReport
        Friend WithEvents XlsReport1 As AxReport.AxXlsReport
        Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
        Friend WithEvents btnFirst As System.Windows.Forms.ToolStripButton
        Friend WithEvents btnPrev As System.Windows.Forms.ToolStripButton
        Friend WithEvents btnNext As System.Windows.Forms.ToolStripButton
        Friend WithEvents btnLast As System.Windows.Forms.ToolStripButton
        Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
        Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
        Friend WithEvents txtPageNum As System.Windows.Forms.TextBox
        Private components As System.ComponentModel.IContainer

        ''' <summary>プレビューする総ページ数</summary>
        Public emTotalPageNum As Integer = 1

        ''' <summary>
        ''' This is the 1-based current page. ShowPage keeps it within 1..emTotalPageNum.
        ''' </summary>
        Private emPageNum As Integer = 1

        Public Sub New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.XlsxReport1 = New AxXlsxReport.AxXlsxReport
            Me.XlsReport1 = New AxReport.AxXlsReport
            Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
            Me.btnFirst = New System.Windows.Forms.ToolStripButton
            Me.btnPrev = New System.Windows.Forms.ToolStripButton
            Me.btnNext = New System.Windows.Forms.ToolStripButton
            Me.btnLast = New System.Windows.Forms.ToolStripButton
            Me.btnPrint = New System.Windows.Forms.ToolStripButton
            Me.btnClose = New System.Windows.Forms.ToolStripButton
            Me.txtPageNum = New System.Windows.Forms.TextBox
            CType(Me.XlsxReport1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.XlsReport1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.ToolStrip1.SuspendLayout()
            Me.SuspendLayout()

            Me.btnFirst.Text = "先頭"
            Me.btnPrev.Text = "前へ"
            Me.btnNext.Text = "次へ"
            Me.btnLast.Text = "最後"
            Me.btnPrint.Text = "印刷"
            Me.btnClose.Text = "閉じる"
            Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFirst, Me.btnPrev, Me.btnNext, Me.btnLast, Me.btnPrint, Me.btnClose})
            Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Top
            Me.ToolStrip1.Name = "ToolStrip1"

            Me.txtPageNum.ReadOnly = True
            Me.txtPageNum.Width = 80
            Me.txtPageNum.Location = New System.Drawing.Point(330, 2)
            Me.txtPageNum.Text = "1/1"
            Me.txtPageNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            Me.txtPageNum.Name = "txtPageNum"

            Me.XlsxReport1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.XlsxReport1.Name = "XlsxReport1"
            Me.XlsReport1.Visible = False
            Me.XlsReport1.Name = "XlsReport1"

            Me.ClientSize = New System.Drawing.Size(800, 640)
            Me.Controls.Add(Me.XlsxReport1)
            Me.Controls.Add(Me.XlsReport1)
            Me.Controls.Add(Me.txtPageNum)
            Me.Controls.Add(Me.ToolStrip1)
            Me.txtPageNum.BringToFront()
            Me.Name = "frmPreview"
            Me.Text = "印刷プレビュー"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            CType(Me.XlsxReport1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.XlsReport1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ToolStrip1.ResumeLayout(False)
            Me.ToolStrip1.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Sub

        Private Sub frmPreview_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
            cPublicVar.FlagPrintPreviewFormShown = True
        End Sub

        Private Sub frmPreview_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
            ' This tracks both directions, so the flag also drops when the form is hidden through
            ' Hide rather than closed.
            cPublicVar.FlagPrintPreviewFormShown = Me.Visible
            '隠したあとまた見せるたびに（Shown は最初の一度だけ）、新しいプレビューの1ページ目から
            If Me.Visible Then
                emPageNum = 1
                ShowPage()
            End If
        End Sub

        ''' <summary>
        ''' Only a user close is cancelled. Other close reasons let the form really close, and the
        ''' flag reset and toolbar re-enable below run in both cases.
        ''' </summary>
        Private Sub frmPreview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
            '閉じずに隠して、レポートの部品を次の印刷に使う
            If e.CloseReason = CloseReason.UserClosing Then
                e.Cancel = True
                Me.Hide()
            End If
            cPublicVar.FlagPrintPreviewFormShown = False
            cAlbum1.AlbumToolStripEnabled(True)
        End Sub

        Private Sub ShowPage()
            ' A total below 1 falls back to the report's own page count, with a floor of 1. For
            ' example, a total of 0 with a 3-page report gives 3, and an empty report gives 1.
            If emTotalPageNum < 1 Then emTotalPageNum = Math.Max(1, XlsxReport1.Out.PageCount)
            If emPageNum < 1 Then emPageNum = 1
            If emPageNum > emTotalPageNum Then emPageNum = emTotalPageNum
            txtPageNum.Text = emPageNum.ToString & "/" & emTotalPageNum.ToString
            ' When the report has no pages, only the text and buttons are updated. Otherwise
            ' ViewPage is held to the report's count; for example, page 4 with 3 report pages
            ' views page 3.
            If XlsxReport1.Out.PageCount > 0 Then
                XlsxReport1.Option.ViewPage = Math.Min(emPageNum, XlsxReport1.Out.PageCount)
                XlsxReport1.Out.PreView()
            End If
            ' At page 1 of 1, all four navigation buttons are disabled.
            btnFirst.Enabled = emPageNum > 1
            btnPrev.Enabled = emPageNum > 1
            btnNext.Enabled = emPageNum < emTotalPageNum
            btnLast.Enabled = emPageNum < emTotalPageNum
        End Sub

        Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFirst.Click
            emPageNum = 1
            ShowPage()
        End Sub

        Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrev.Click
            ' This can go to 0 or past the end; ShowPage clamps it.
            emPageNum = emPageNum - 1
            ShowPage()
        End Sub

        Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
            emPageNum = emPageNum + 1
            ShowPage()
        End Sub

        Private Sub btnLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLast.Click
            emPageNum = emTotalPageNum
            ShowPage()
        End Sub

        Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
            ' The shared copy count is given both to the printer setting and to DoPrint. Success
            ' is judged afterwards by ErrorNo, and any nonzero value shows the component's
            ' ErrorMessage.
            XlsxReport1.Printer.Copies = cPrinterSetting.cPrintSet.emCopies
            XlsxReport1.Out.DoPrint(Me.Text, String.Empty, cPrinterSetting.cPrintSet.emCopies)
            If XlsxReport1.ErrorNo <> 0 Then
                MessageBox.Show(XlsxReport1.ErrorMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Sub

        Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
            ' Hide does not raise FormClosing, so the toolbar is re-enabled here as well.
            Me.Hide()
            cPublicVar.FlagPrintPreviewFormShown = False
            cAlbum1.AlbumToolStripEnabled(True)
        End Sub

    End Class
End Namespace
