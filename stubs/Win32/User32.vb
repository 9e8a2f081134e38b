' Stands in for user32.dll as the program calls it: rectangle helpers, window position and size,
' window and screen DCs (GetDC / ReleaseDC), SendMessage / PostMessage to the Windows Forms
' controls the code targets (edit and rich edit boxes, list views, the folder dialog), cursor and
' focus, system metrics, edges, icons, text in rectangles, the clipboard and message waits. A window
' handle is a control's Handle (Control.FromHandle finds it again).
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Threading

Namespace FreePhotomasterPro.NET

    Public NotInheritable Class User32

        Private Sub New()
        End Sub

        Public Shared Function ControlOf(ByVal hwnd As Integer) As Control
            If hwnd = 0 Then Return Nothing
            Try
                Return Control.FromHandle(New IntPtr(hwnd))
            Catch
                Return Nothing
            End Try
        End Function

        '==================================================================== rectangles

        Public Shared Function SetRect(ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
            l = X1 : t = Y1 : r = X2 : b = Y2
            Return 1
        End Function

        Public Shared Function SetRectEmpty(ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer) As Integer
            l = 0 : t = 0 : r = 0 : b = 0
            Return 1
        End Function

        Public Shared Function IsRectEmpty(ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer) As Integer
            Return If(r <= l OrElse b <= t, 1, 0)
        End Function

        Public Shared Function PtInRect(ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
            Return If(x >= l AndAlso x < r AndAlso y >= t AndAlso y < b, 1, 0)
        End Function

        Public Shared Function InflateRect(ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
            l -= x : r += x : t -= y : b += y
            Return 1
        End Function

        Public Shared Function OffsetRect(ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
            l += x : r += x : t += y : b += y
            Return 1
        End Function

        ''' <summary>The overlap of two rectangles (empty: all zero, return 0).</summary>
        Public Shared Function IntersectRect(ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer,
                                             ByVal l1 As Integer, ByVal t1 As Integer, ByVal r1 As Integer, ByVal b1 As Integer,
                                             ByVal l2 As Integer, ByVal t2 As Integer, ByVal r2 As Integer, ByVal b2 As Integer) As Integer
            Dim nl As Integer = Math.Max(l1, l2), nt As Integer = Math.Max(t1, t2), nr As Integer = Math.Min(r1, r2), nb As Integer = Math.Min(b1, b2)
            If nr <= nl OrElse nb <= nt OrElse r1 <= l1 OrElse b1 <= t1 OrElse r2 <= l2 OrElse b2 <= t2 Then
                l = 0 : t = 0 : r = 0 : b = 0
                Return 0
            End If
            l = nl : t = nt : r = nr : b = nb
            Return 1
        End Function

        Public Shared Function FillRect(ByVal hdc As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal hBrush As Integer) As Integer
            Dim d As GdiDC = GdiHandles.GetDC(hdc)
            Dim br As GdiBrush = TryCast(GdiHandles.Get(hBrush), GdiBrush)
            If br Is Nothing AndAlso hBrush > 0 AndAlso hBrush <= 31 Then
                ' a system colour index + 1
                br = New GdiBrush With {.Color = GdiColor.FromColor(SysColor(hBrush - 1))}
            End If
            If d Is Nothing OrElse br Is Nothing OrElse br.IsNull OrElse r <= l OrElse b <= t Then Return 0
            Dim rc As Rectangle = Rectangle.FromLTRB(l, t, r, b)
            d.Paint(Sub(g)
                        Using bb As Brush = br.MakeBrush(d)
                            g.FillRectangle(bb, rc)
                        End Using
                    End Sub)
            Return 1
        End Function

        Public Shared Function FillRect(ByVal hdc As IntPtr, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer, ByVal hBrush As Integer) As Integer
            GdiHandles.GetDC(hdc)
            Return FillRect(GdiHandles.LowBits(hdc), l, t, r, b, hBrush)
        End Function

        Private Shared Function SysColor(ByVal index As Integer) As Color
            Select Case index
                Case 5 : Return SystemColors.Window
                Case 8 : Return SystemColors.WindowText
                Case 15 : Return SystemColors.Control
                Case 16 : Return SystemColors.ControlDark
                Case 20 : Return SystemColors.ControlLightLight
                Case 1 : Return SystemColors.Desktop
                ' Only six system colour indexes get their own colour here; any other index falls
                ' back to the control face colour, whereas Windows gives each COLOR_ index its own
                ' colour.
                Case Else : Return SystemColors.Control
            End Select
        End Function

        ''' <summary>DrawEdge: raised / sunken / etched / bump borders (BDR_ bits) on the BF_ sides; BF_MIDDLE fills; BF_ADJUST shrinks the rectangle.</summary>
        Public Shared Function DrawEdge(ByVal hdc As Integer, ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer, ByVal edge As Integer, ByVal grfFlags As Integer) As Integer
            Dim d As GdiDC = GdiHandles.GetDC(hdc)
            If d Is Nothing Then Return 0
            Dim style As Border3DStyle
            Select Case edge And &HF
                Case 5 : style = Border3DStyle.Raised
                Case 10 : style = Border3DStyle.Sunken
                Case 6 : style = Border3DStyle.Etched
                Case 9 : style = Border3DStyle.Bump
                Case 1 : style = Border3DStyle.RaisedOuter
                Case 2 : style = Border3DStyle.SunkenOuter
                Case 4 : style = Border3DStyle.RaisedInner
                Case 8 : style = Border3DStyle.SunkenInner
                Case Else : style = Border3DStyle.Flat
            End Select
            Dim sides As Border3DSide = 0
            If (grfFlags And 1) <> 0 Then sides = sides Or Border3DSide.Left
            If (grfFlags And 2) <> 0 Then sides = sides Or Border3DSide.Top
            If (grfFlags And 4) <> 0 Then sides = sides Or Border3DSide.Right
            If (grfFlags And 8) <> 0 Then sides = sides Or Border3DSide.Bottom
            If (grfFlags And &H800) <> 0 Then sides = sides Or Border3DSide.Middle
            Dim rc As Rectangle = Rectangle.FromLTRB(l, t, r, b)
            d.Paint(Sub(g) ControlPaint.DrawBorder3D(g, rc, style, sides))
            If (grfFlags And &H2000) <> 0 Then
                Dim w As Integer = If((edge And &HF) = 5 OrElse (edge And &HF) = 10 OrElse (edge And &HF) = 6 OrElse (edge And &HF) = 9, 2, 1)
                If (grfFlags And 1) <> 0 Then l += w
                If (grfFlags And 2) <> 0 Then t += w
                If (grfFlags And 4) <> 0 Then r -= w
                If (grfFlags And 8) <> 0 Then b -= w
            End If
            Return 1
        End Function

        ''' <summary>DrawTextExA (the same as DrawText for these callers).</summary>
        Public Shared Function DrawTextExA(ByVal hdc As Integer, ByVal lpsz As String, ByVal nCount As Integer, ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer, ByVal dwDTFormat As Integer, ByVal lpDrawTextParams As Integer) As Integer
            ' lpDrawTextParams is ignored in this stub, so the tab length and left and right
            ' margins that DrawTextEx would take from a DRAWTEXTPARAMS block have no effect.
            Return Gdi32.DrawText(hdc, lpsz, nCount, l, t, r, b, dwDTFormat)
        End Function

        '==================================================================== windows

        Private Shared desktop As Integer

        ''' <summary>A handle standing for the screen.</summary>
        Public Shared Function GetDesktopWindow() As Integer
            If desktop = 0 Then desktop = GdiHandles.Add(New GdiMemory With {.Data = New Byte() {}})
            Return desktop
        End Function

        Public Shared Function GetActiveWindow() As Integer
            Dim f As Form = Form.ActiveForm
            If f Is Nothing Then Return 0
            Return GdiHandles.LowBits(f.Handle)
        End Function

        Public Shared Function GetFocus() As Integer
            For Each f As Form In Application.OpenForms
                Dim c As Control = f
                While TypeOf c Is ContainerControl AndAlso CType(c, ContainerControl).ActiveControl IsNot Nothing
                    c = CType(c, ContainerControl).ActiveControl
                End While
                If c IsNot Nothing AndAlso c.Focused Then Return GdiHandles.LowBits(c.Handle)
            Next
            Dim af As Form = Form.ActiveForm
            If af IsNot Nothing AndAlso af.ActiveControl IsNot Nothing Then Return GdiHandles.LowBits(af.ActiveControl.Handle)
            Return 0
        End Function

        Public Shared Function GetParent(ByVal hwnd As Integer) As Integer
            Dim c As Control = ControlOf(hwnd)
            If c Is Nothing OrElse c.Parent Is Nothing Then Return 0
            Return GdiHandles.LowBits(c.Parent.Handle)
        End Function

        Public Shared Function GetClientRect(ByVal hwnd As Integer, ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer) As Integer
            Dim rc As Rectangle
            If hwnd = desktop AndAlso desktop <> 0 Then
                rc = New Rectangle(Point.Empty, Screen.PrimaryScreen.Bounds.Size)
            Else
                Dim c As Control = ControlOf(hwnd)
                If c Is Nothing Then Return 0
                rc = c.ClientRectangle
            End If
            l = 0 : t = 0 : r = rc.Width : b = rc.Height
            Return 1
        End Function

        Public Shared Function GetWindowRect(ByVal hwnd As IntPtr, ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer) As Boolean
            Dim h As Integer = GdiHandles.LowBits(hwnd)
            Dim rc As Rectangle
            If h = desktop AndAlso desktop <> 0 Then
                rc = Screen.PrimaryScreen.Bounds
            Else
                Dim c As Control = ControlOf(h)
                If c Is Nothing Then Return False
                rc = If(c.Parent Is Nothing, c.Bounds, c.Parent.RectangleToScreen(c.Bounds))
            End If
            l = rc.Left : t = rc.Top : r = rc.Right : b = rc.Bottom
            Return True
        End Function

        ''' <summary>FindWindowEx: the child (or, with no parent, the open form) whose caption is lpszWindow.</summary>
        Public Shared Function FindWindowEx(ByVal hWnd As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
            Dim list As IEnumerable = If(hWnd = IntPtr.Zero, CType(Application.OpenForms, IEnumerable), If(ControlOf(GdiHandles.LowBits(hWnd)) Is Nothing, New Control() {}, CType(ControlOf(GdiHandles.LowBits(hWnd)).Controls, IEnumerable)))
            Dim passed As Boolean = (hwndChildAfter = IntPtr.Zero)
            For Each c As Control In list
                If Not passed Then
                    If c.Handle = hwndChildAfter Then passed = True
                    Continue For
                End If
                ' The class name is never compared in this stub, unlike Windows, which also
                ' matches lpszClass. With no parent, only this program's open forms are searched,
                ' not every top-level window on the desktop.
                If lpszWindow Is Nothing OrElse c.Text = lpszWindow Then Return c.Handle
            Next
            Return IntPtr.Zero
        End Function

        Public Shared Function MoveWindow(ByVal hwnd As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer
            Dim c As Control = ControlOf(hwnd)
            If c Is Nothing Then Return 0
            c.SetBounds(x, y, nWidth, nHeight)
            If bRepaint <> 0 Then c.Invalidate()
            Return 1
        End Function

        ''' <summary>SetWindowPos: SWP_NOSIZE 1, SWP_NOMOVE 2, SWP_NOZORDER 4, SWP_HIDEWINDOW &amp;H80, SWP_SHOWWINDOW &amp;H40; HWND_TOP 0, HWND_BOTTOM 1, HWND_TOPMOST -1, HWND_NOTOPMOST -2.</summary>
        Public Shared Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
            Dim c As Control = ControlOf(hwnd)
            If c Is Nothing Then Return 0
            If (wFlags And 2) = 0 Then c.Location = New Point(x, y)
            If (wFlags And 1) = 0 Then c.Size = New Size(cx, cy)
            If (wFlags And 4) = 0 Then
                Select Case hWndInsertAfter
                    Case 0 : c.BringToFront()
                    Case 1 : c.SendToBack()
                    Case -1
                        If TypeOf c Is Form Then CType(c, Form).TopMost = True
                        c.BringToFront()
                    Case -2
                        If TypeOf c Is Form Then CType(c, Form).TopMost = False
                End Select
            End If
            If (wFlags And &H40) <> 0 Then c.Visible = True
            If (wFlags And &H80) <> 0 Then c.Visible = False
            Return 1
        End Function

        ''' <summary>GetWindowLong for GWL_STYLE (-16): WS_VISIBLE, WS_CHILD, WS_DISABLED and the scroll bars a control shows.</summary>
        Public Shared Function GetWindowLongA(ByVal hwnd As IntPtr, ByVal nIndex As Integer) As Integer
            Dim c As Control = ControlOf(GdiHandles.LowBits(hwnd))
            ' Only GWL_STYLE is answered, and it is rebuilt from the control's current state.
            ' Every other index gives 0 here, whereas Windows returns the extended style, the
            ' window procedure, the user data and so on.
            If c Is Nothing OrElse nIndex <> -16 Then Return 0
            Dim style As Integer = 0
            If c.Visible Then style = style Or &H10000000
            If c.Parent IsNot Nothing Then style = style Or &H40000000
            If Not c.Enabled Then style = style Or &H8000000
            Dim vs As Boolean = False, hs As Boolean = False
            If TypeOf c Is ScrollableControl AndAlso CType(c, ScrollableControl).AutoScroll Then
                vs = CType(c, ScrollableControl).VerticalScroll.Visible
                hs = CType(c, ScrollableControl).HorizontalScroll.Visible
            ElseIf TypeOf c Is ListView Then
                Dim lv As ListView = CType(c, ListView)
                If lv.Items.Count > 0 Then
                    Dim last As Rectangle = lv.GetItemRect(lv.Items.Count - 1)
                    Dim first As Rectangle = lv.GetItemRect(0)
                    vs = last.Bottom > lv.ClientSize.Height OrElse first.Top < 0
                End If
            ElseIf TypeOf c Is TextBox Then
                Dim sb As ScrollBars = CType(c, TextBox).ScrollBars
                vs = (sb And ScrollBars.Vertical) <> 0
                hs = (sb And ScrollBars.Horizontal) <> 0
            ElseIf TypeOf c Is RichTextBox Then
                Dim sb As RichTextBoxScrollBars = CType(c, RichTextBox).ScrollBars
                vs = sb = RichTextBoxScrollBars.ForcedVertical OrElse sb = RichTextBoxScrollBars.ForcedBoth
                hs = sb = RichTextBoxScrollBars.ForcedHorizontal OrElse sb = RichTextBoxScrollBars.ForcedBoth
            End If
            If vs Then style = style Or &H200000
            If hs Then style = style Or &H100000
            Return style
        End Function

        Public Shared Function LockWindowUpdate(ByVal hwndLock As Integer) As Integer
            ' Nothing is locked in this stub: the window keeps repainting, whereas Windows would
            ' suppress drawing in it until LockWindowUpdate is called with 0.
            Return 1
        End Function

        ''' <summary>The sound device is not rebuilt here (Mono's SystemSounds leaves a thread spinning on
        ''' every beep where no sound card answers): the beep is silent.</summary>
        Public Shared Function MessageBeep(ByVal wType As Integer) As Integer
            Return 1
        End Function

        ''' <summary>GetSystemMetrics for the sizes the program asks about.</summary>
        Public Shared Function GetSystemMetrics(ByVal nIndex As Integer) As Integer
            Select Case nIndex
                Case 0 : Return Screen.PrimaryScreen.Bounds.Width
                Case 1 : Return Screen.PrimaryScreen.Bounds.Height
                Case 2 : Return SystemInformation.VerticalScrollBarWidth
                Case 3 : Return SystemInformation.HorizontalScrollBarHeight
                Case 4 : Return SystemInformation.CaptionHeight
                Case 5, 6 : Return SystemInformation.BorderSize.Width
                Case 7, 8 : Return SystemInformation.FixedFrameBorderSize.Width
                Case 11, 12 : Return SystemInformation.IconSize.Width
                Case 13, 14 : Return SystemInformation.CursorSize.Width
                Case 15 : Return SystemInformation.MenuHeight
                Case 16 : Return SystemInformation.WorkingArea.Width
                Case 17 : Return SystemInformation.WorkingArea.Height
                Case 20 : Return SystemInformation.VerticalScrollBarArrowHeight
                Case 21 : Return SystemInformation.HorizontalScrollBarArrowWidth
                Case 32, 33 : Return SystemInformation.FrameBorderSize.Width
                Case 36 : Return SystemInformation.DoubleClickSize.Width
                Case 37 : Return SystemInformation.DoubleClickSize.Height
                Case 45, 46 : Return SystemInformation.Border3DSize.Width
                Case 49, 50 : Return SystemInformation.SmallIconSize.Width
                Case 61 : Return SystemInformation.PrimaryMonitorMaximizedWindowSize.Width
                Case 62 : Return SystemInformation.PrimaryMonitorMaximizedWindowSize.Height
                Case 68 : Return SystemInformation.DragSize.Width
                Case 69 : Return SystemInformation.DragSize.Height
                Case 76 : Return SystemInformation.VirtualScreen.Left
                Case 77 : Return SystemInformation.VirtualScreen.Top
                Case 78 : Return SystemInformation.VirtualScreen.Width
                Case 79 : Return SystemInformation.VirtualScreen.Height
                Case 80 : Return SystemInformation.MonitorCount
                Case Else : Return 0
            End Select
        End Function

        Public Shared Function GetCursorPos(ByRef lpPoint As Point) As Integer
            lpPoint = Cursor.Position
            Return 1
        End Function

        Public Shared Function ScreenToClient(ByVal hwnd As Integer, ByRef lpPoint As Point) As Integer
            Dim c As Control = ControlOf(hwnd)
            If c Is Nothing Then Return 0
            lpPoint = c.PointToClient(lpPoint)
            Return 1
        End Function

        ''' <summary>EnumDisplaySettings: the primary screen's size and colour depth into the DEVMODE fields.</summary>
        Public Shared Function EnumDisplaySettingsA(ByVal lpszDeviceName As String, ByVal iModeNum As Integer, ByRef dmPelsWidth As Integer, ByRef dmPelsHeight As Integer, ByRef dmBitsPerPel As Integer, ByRef dmDisplayFrequency As Integer) As Integer
            ' Only mode 0 (or the current-settings index -1) is answered, and lpszDeviceName is
            ' ignored. The refresh rate is always reported as 60, whereas Windows lists every mode
            ' of the named device with its real frequency.
            If iModeNum > 0 Then Return 0
            dmPelsWidth = Screen.PrimaryScreen.Bounds.Width
            dmPelsHeight = Screen.PrimaryScreen.Bounds.Height
            dmBitsPerPel = Screen.PrimaryScreen.BitsPerPixel
            dmDisplayFrequency = 60
            Return 1
        End Function

        '==================================================================== window DCs

        ''' <summary>A DC drawing on a window (its control's Graphics), or for the screen (0 / the desktop): one whose picture is read from the screen.</summary>
        Public Shared Function GetDC(ByVal hwnd As Integer) As Integer
            Dim c As Control = ControlOf(hwnd)
            If c Is Nothing Then
                Dim s As New GdiDC
                s.Screen = True
                Return GdiHandles.Add(s)
            End If
            Dim g As Graphics = c.CreateGraphics()
            Dim d As New GdiDC
            d.Owner = g
            d.Surface = g.GetHdc()
            Return GdiHandles.Add(d)
        End Function

        Public Shared Function ReleaseDC(ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
            Dim d As GdiDC = TryCast(GdiHandles.Get(hdc), GdiDC)
            If d Is Nothing Then Return 0
            d.Free()
            GdiHandles.Remove(hdc)
            Return 1
        End Function

        '==================================================================== icons

        Private Shared Function IconOf(ByVal hIcon As IntPtr) As Icon
            If hIcon = IntPtr.Zero Then Return Nothing
            Try
                Return Icon.FromHandle(hIcon)
            Catch
                Return Nothing
            End Try
        End Function

        Public Shared Function DrawIconEx(ByVal hdc As Integer, ByVal xLeft As Integer, ByVal yTop As Integer, ByVal hIcon As IntPtr, ByVal cxWidth As Integer, ByVal cyWidth As Integer, ByVal istepIfAniCur As Integer, ByVal hbrFlickerFreeDraw As Integer, ByVal diFlags As Integer) As Integer
            Dim d As GdiDC = GdiHandles.GetDC(hdc)
            Dim ic As Icon = IconOf(hIcon)
            If d Is Nothing OrElse ic Is Nothing Then Return 0
            d.Paint(Sub(g)
                        If cxWidth > 0 AndAlso cyWidth > 0 Then
                            g.DrawIcon(ic, New Rectangle(xLeft, yTop, cxWidth, cyWidth))
                        Else
                            g.DrawIcon(ic, xLeft, yTop)
                        End If
                    End Sub)
            Return 1
        End Function

        Public Shared Function DrawIcon(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal hIcon As IntPtr) As Integer
            Return DrawIconEx(hdc, x, y, hIcon, 0, 0, 0, 0, 3)
        End Function

        Public Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Integer
            ' Nothing is freed here; the call only reports success for a non-zero handle, whereas
            ' Windows destroys the icon and releases its memory.
            Return If(hIcon = IntPtr.Zero, 0, 1)
        End Function

        '==================================================================== clipboard

        Private Shared clipboardOpen As Boolean

        Public Shared Function OpenClipboard(ByVal hwnd As Integer) As Integer
            ' Opening always succeeds, even when another window holds the clipboard. The flag is
            ' not checked by EmptyClipboard or SetClipboardData, which Windows would make fail
            ' while the clipboard is not open.
            clipboardOpen = True
            Return 1
        End Function

        Public Shared Function CloseClipboard() As Integer
            clipboardOpen = False
            Return 1
        End Function

        Public Shared Function EmptyClipboard() As Integer
            Try
                Clipboard.Clear()
            Catch
            End Try
            Return 1
        End Function

        ''' <summary>SetClipboardData for CF_BITMAP (2) / CF_DIB (8) with a bitmap handle and CF_ENHMETAFILE (14) with a metafile handle.</summary>
        Public Shared Function SetClipboardData(ByVal wFormat As Integer, ByVal hMem As Integer) As Integer
            Try
                Select Case wFormat
                    ' CF_DIB (8) and CF_DIBV5 (17) are read here as bitmap handles, whereas
                    ' Windows expects a global memory block holding a DIB for them. Any format
                    ' other than these and CF_ENHMETAFILE (14) returns 0, so text formats are not
                    ' stored.
                    Case 2, 8, 17
                        Dim b As Bitmap = GdiHandles.ImageFromHbitmap(hMem)
                        If b Is Nothing Then Return 0
                        Clipboard.SetImage(b)
                        Return hMem
                    Case 14
                        Dim m As GdiMetaFile = TryCast(GdiHandles.Get(hMem), GdiMetaFile)
                        If m Is Nothing OrElse m.MetaFile Is Nothing Then Return 0
                        Clipboard.SetData(DataFormats.EnhancedMetafile, m.MetaFile)
                        Return hMem
                End Select
            Catch
            End Try
            Return 0
        End Function

        '==================================================================== waiting

        ''' <summary>
        ''' MsgWaitForMultipleObjects with waitable timers (Kernel32.CreateWaitableTimerA): returns
        ''' the index of a timer that came due, nCount when there may be input to handle (every
        ''' short slice), or WAIT_TIMEOUT (258) when dwMilliseconds pass first.
        ''' </summary>
        Public Shared Function MsgWaitForMultipleObjects(ByVal nCount As Integer, ByRef pHandles As Integer, ByVal fWaitAll As Integer, ByVal dwMilliseconds As Integer, ByVal dwWakeMask As Integer) As Integer
            Dim timers() As Integer = If(nCount > 0, RefArray.Read(pHandles, nCount), New Integer() {})
            Dim start As DateTime = DateTime.Now
            Do
                For i As Integer = 0 To timers.Length - 1
                    If Kernel32.Signalled(timers(i)) Then Return i
                Next
                Dim left As Double = If(dwMilliseconds < 0, 20, dwMilliseconds - (DateTime.Now - start).TotalMilliseconds)
                If left <= 0 Then Return 258
                Thread.Sleep(CInt(Math.Min(20, Math.Max(1, left))))
                ' With any wake mask set, nCount is returned after a single slice of at most 20
                ' ms, whether or not input is waiting; Windows returns it only when matching input
                ' is queued. fWaitAll is never looked at.
                If dwWakeMask <> 0 Then
                    For i As Integer = 0 To timers.Length - 1
                        If Kernel32.Signalled(timers(i)) Then Return i
                    Next
                    Return nCount
                End If
            Loop
        End Function

        '==================================================================== messages

        Public Shared Function PostMessageA(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Dim c As Control = ControlOf(hwnd)
            If c Is Nothing Then Return 0
            Try
                c.BeginInvoke(New MethodInvoker(Sub() SendMessageA(hwnd, wMsg, wParam, lParam)))
                Return 1
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' SendMessage for the messages the program sends: WM_SETREDRAW, WM_CLOSE, WM_NCACTIVATE,
        ''' the EM_ messages of edit and rich edit boxes (selection, line count and index, margins),
        ''' the folder dialog's BFFM_SETSELECTION. lParam may be a memory handle (PointerOfByte).
        ''' </summary>
        Public Shared Function SendMessageA(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            If wMsg = &H466 OrElse wMsg = &H467 Then Return Shell32Api.BrowseSetSelection(hwnd, wParam, lParam)
            Dim c As Control = ControlOf(hwnd)
            If c Is Nothing Then Return 0
            Dim tb As TextBoxBase = TryCast(c, TextBoxBase)
            Select Case wMsg
                Case &HB ' WM_SETREDRAW
                    If wParam = 0 Then
                        ' WM_SETREDRAW is imitated with layout suspension plus a repaint on
                        ' resume. Painting itself is not switched off in between, unlike Windows,
                        ' where no redraw happens until redraw is turned back on.
                        c.SuspendLayout()
                    Else
                        c.ResumeLayout()
                        c.Invalidate(True)
                    End If
                    Return 0
                Case &H10 ' WM_CLOSE
                    If TypeOf c Is Form Then CType(c, Form).Close()
                    Return 0
                Case &H86 ' WM_NCACTIVATE
                    ' The caption is not redrawn as active or inactive here; the message only
                    ' returns 1.
                    Return 1
                Case &HB0 ' EM_GETSEL
                    If tb Is Nothing Then Return 0
                    Return (tb.SelectionStart And &HFFFF) Or ((tb.SelectionStart + tb.SelectionLength) << 16)
                Case &HB1 ' EM_SETSEL
                    If tb Is Nothing Then Return 0
                    If wParam = -1 Then
                        tb.SelectionLength = 0
                    Else
                        Dim e As Integer = If(lParam < 0 OrElse lParam > tb.TextLength, tb.TextLength, lParam)
                        Dim s As Integer = Math.Min(Math.Max(0, wParam), tb.TextLength)
                        tb.Select(Math.Min(s, e), Math.Abs(e - s))
                    End If
                    Return 1
                Case &HBA ' EM_GETLINECOUNT
                    If tb Is Nothing Then Return 0
                    Return Math.Max(1, tb.GetLineFromCharIndex(tb.TextLength) + 1)
                Case &HBB ' EM_LINEINDEX
                    If tb Is Nothing Then Return -1
                    Dim line As Integer = If(wParam < 0, tb.GetLineFromCharIndex(tb.SelectionStart), wParam)
                    Return tb.GetFirstCharIndexFromLine(line)
                Case &HC9 ' EM_LINEFROMCHAR
                    If tb Is Nothing Then Return 0
                    Return tb.GetLineFromCharIndex(If(wParam < 0, tb.SelectionStart, wParam))
                Case &HD3 ' EM_SETMARGINS
                    Dim rb As RichTextBox = TryCast(c, RichTextBox)
                    ' Only a rich edit box with EC_LEFTMARGIN is affected, and the left margin
                    ' becomes the selection indent. Right margins and plain edit boxes are
                    ' ignored, unlike Windows, which sets both margins in pixels for either kind
                    ' of box.
                    If rb IsNot Nothing AndAlso (wParam And 1) <> 0 Then rb.SelectionIndent = lParam And &HFFFF
                    Return 0
                Case Else
                    Return ListViews.Message(c, wMsg, wParam, lParam)
            End Select
        End Function

        ''' <summary>EM_SETRECT / EM_SETRECTNP: the formatting rectangle (kept by the box's own layout here).</summary>
        Public Shared Function SendMessageRect(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef l As Integer, ByRef t As Integer, ByRef r As Integer, ByRef b As Integer) As Integer
            Dim c As Control = ControlOf(hwnd)
            If c Is Nothing Then Return 0
            ' EM_GETRECT reports the whole client area rather than the formatting rectangle.
            ' EM_SETRECT, EM_SETRECTNP and every other message change nothing in this stub.
            If wMsg = &HB2 Then
                ' EM_GETRECT
                l = 0 : t = 0 : r = c.ClientSize.Width : b = c.ClientSize.Height
            End If
            Return 0
        End Function

        Public Shared Function SendMessageByRef(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
            Return SendMessageA(hwnd, wMsg, wParam, lParam)
        End Function

        ''' <summary>
        ''' EM_SETCHARFORMAT (&amp;H444) on a rich edit box: bold, italic, underline, strike-out, size
        ''' (twips), face and colour by the CHARFORMAT mask, for the selection (SCF_SELECTION 1) or
        ''' all the text (SCF_ALL 4).
        ''' </summary>
        Public Shared Function SendMessageCharFormat(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal cf As Object) As Integer
            Dim rb As RichTextBox = TryCast(ControlOf(hwnd), RichTextBox)
            If rb Is Nothing OrElse cf Is Nothing Then Return 0
            If wMsg <> &H444 Then Return 0
            Dim mask As Integer = CInt(cf.dwMask), effects As Integer = CInt(cf.dwEffects)
            Dim selStart As Integer = rb.SelectionStart, selLen As Integer = rb.SelectionLength
            If (wParam And 4) <> 0 Then rb.SelectAll()
            Dim cur As Font = If(rb.SelectionFont, rb.Font)
            Dim style As FontStyle = cur.Style
            Dim flags() As Integer = {1, 2, 4, 8}
            Dim styles() As FontStyle = {FontStyle.Bold, FontStyle.Italic, FontStyle.Underline, FontStyle.Strikeout}
            For i As Integer = 0 To 3
                If (mask And flags(i)) <> 0 Then
                    If (effects And flags(i)) <> 0 Then
                        style = style Or styles(i)
                    Else
                        style = style And Not styles(i)
                    End If
                End If
            Next
            Dim size As Single = cur.SizeInPoints
            If (mask And &H80000000) <> 0 AndAlso CInt(cf.yHeight) > 0 Then size = CInt(cf.yHeight) / 20.0F
            Dim face As String = cur.FontFamily.Name
            If (mask And &H20000000) <> 0 AndAlso cf.szFaceName IsNot Nothing AndAlso CStr(cf.szFaceName).TrimEnd(ChrW(0)) <> "" Then face = CStr(cf.szFaceName).TrimEnd(ChrW(0))
            Try
                rb.SelectionFont = New Font(face, size, style, GraphicsUnit.Point)
            Catch
                rb.SelectionFont = New Font(cur.FontFamily, size, style, GraphicsUnit.Point)
            End Try
            If (mask And &H40000000) <> 0 Then rb.SelectionColor = GdiColor.ToColor(CInt(cf.crTextColor))
            If (wParam And 4) <> 0 Then rb.Select(selStart, selLen)
            Return 1
        End Function

        ''' <summary>EM_SETPARAFORMAT (&amp;H447): the paragraph alignment (PFA_LEFT 1, RIGHT 2, CENTER 3).</summary>
        Public Shared Function SendMessageParaFormat(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal pf As Object) As Integer
            Dim rb As RichTextBox = TryCast(ControlOf(hwnd), RichTextBox)
            If rb Is Nothing OrElse pf Is Nothing Then Return 0
            Try
                ' wMsg is not checked in this stub, so any message carrying PFM_ALIGNMENT sets the
                ' alignment. PFA_JUSTIFY (4) falls to left alignment, and every other paragraph
                ' field is ignored.
                If (CInt(pf.dwMask) And 8) <> 0 Then
                    Select Case CInt(pf.wAlignment)
                        Case 2 : rb.SelectionAlignment = HorizontalAlignment.Right
                        Case 3 : rb.SelectionAlignment = HorizontalAlignment.Center
                        Case Else : rb.SelectionAlignment = HorizontalAlignment.Left
                    End Select
                End If
            Catch
            End Try
            Return 1
        End Function

    End Class

End Namespace
