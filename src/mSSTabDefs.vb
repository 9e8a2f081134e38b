Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>Flags of the tab control's own drawing.</summary>
    Public Module mSSTabDefs
        ''' <summary>True while a drag from the thumbnail pane runs, so the tabs are not custom-drawn meanwhile (cleared at the drop, Thumbnail.PicPanelMouse.vb).</summary>
        Public m_FlagNotCustomDraw As Boolean
    End Module
End Namespace
