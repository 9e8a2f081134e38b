' Declares, as one part of a partial form class, toolbar buttons, separators and one tool strip as
' WithEvents fields. Only declarations live here: no control is created, sized or placed, so each
' field holds Nothing until something assigns it. Because every field is WithEvents, a method in
' the class that names one in a Handles clause is attached to the instance at assignment time.
Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend makes these buttons reachable from any code in the same assembly, not just the form.
    ''' A Handles clause on one fires only while its field holds a non-Nothing instance.
    ''' </summary>
    Friend WithEvents 線吹き出しToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents フリーフォーム連続線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents フリーフォーム閉合線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents フリーハンドToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 曲線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 横書きテキストボックスToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 縦書きテキストボックスToolStripButton2 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A separator runs no command and only draws a divider. Which buttons look grouped depends on
    ''' where it sits in the owning strip's item collection.
    ''' </summary>
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 前面に移動ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 背面に移動ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents グループ化ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents グループ解除ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents オブジェクトを選択ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' ToolStrip5 is the only container declared here. These declarations tie no button to it,
    ''' since a button's owner is set by adding it to a strip's Items.
    ''' </summary>
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents 補助線水平ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 補助線垂直ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 補助線の表示非表示ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 補助線全消去ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 補助線の設定ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 測量ポールToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 赤白帯距離スケールToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 支柱の幅ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 寸法作図ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 引き出し線ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 文字入力ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 明るさコントラストガンマ補正ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 色相彩度明度補正ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents カラーバランス調整ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents レベル補正ヒストグラムToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 自動レベル補正ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 自動コントラスト補正ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents アンシャープマスクToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents シャープToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents シャープ強ToolStripButton4 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Reassigning this or any other WithEvents field, even to Nothing, detaches Handles-bound
    ''' handlers from the previous instance.
    ''' </summary>
    Friend WithEvents ぼかしガウスToolStripButton4 As System.Windows.Forms.ToolStripButton

End Class
End Namespace
