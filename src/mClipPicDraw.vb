' Draws one clip picture into a device context at its page position, scaled by tmpPageScale and
' offset by Xorg/Yorg, then outlines it with a frame. Bitmaps are stretched in from a temporary
' memory DC, and other picture types are played as enhanced metafiles into the same rectangle. On
' Error Resume Next lets any GDI call fail silently, and the steps after it still run.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Module mClipPicDraw
	Public Sub DrawClipPic(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal mObj As cClipPic, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
		On Error Resume Next
		Dim CM As Integer
		Dim pBMP As BITMAPEX
		
		Dim SampleXLen, SampleYLen As Integer
		
		Dim plHPen As Integer
		Dim plHBrush As Integer
		
		Dim LPlgBrush As LOGBRUSH
		
		Dim X1, Y1 As Single
		Dim X2, Y2 As Single
		Dim r As RECTEx
		
		Dim LineWeight As Single
		Dim LineColor As Integer
		Dim PenStyle As cPenStyle
		Dim BitBltFlag As Integer
		
		Dim hBS, hPS As Integer
		Dim sCopyDC0, XNO, RetPlay As Integer
		
		With mObj
			' For example PX1 = 10, tmpPageScale = 2 and Xorg = 5 give X1 = 25; CInt later rounds
			' these values to device pixels.
			X1 = Xorg + .PX1 * tmpPageScale
			Y1 = Yorg + .PY1 * tmpPageScale
			X2 = Xorg + .pX2 * tmpPageScale
			Y2 = Yorg + .pY2 * tmpPageScale
			
			LineWeight = retLineWeight(.LineWeightIndex)
			LineColor = retColor(.LineColorIndex)
			
			PenStyle = .PenStyle
			
			BitBltFlag = .Handle
		End With
		
		' A zero handle means there is no image, so neither the picture nor its frame is drawn.
		If BitBltFlag = 0 Then Exit Sub
		
		With r
			SetRect(r, CInt(X1), CInt(Y1), CInt(X2), CInt(Y2))
		End With
		
		If mObj.PicType = EnumPicType.MM_Bitmap Then
			GetBitmapObject(BitBltFlag, System.Runtime.InteropServices.Marshal.SizeOf(pBMP), pBMP)
			
			SampleXLen = pBMP.bmWidth
			SampleYLen = pBMP.bmHeight
			
			sCopyDC0 = CreateCompatibleDC(pHDC)
			XNO = SelectObject(sCopyDC0, BitBltFlag)
			
			' GDI requires the brush origin to be reset after choosing it.
			CM = SetStretchBltMode(pHDC, HALFTONE)
			SetBrushOrgEx(pHDC, 0, 0, 0)
			
			RetPlay = StretchBlt(pHDC, CInt(X1), CInt(Y1), CInt(X2 - X1), CInt(Y2 - Y1), sCopyDC0, 0, 0, SampleXLen, SampleYLen, SRCCOPY)
			
			SetStretchBltMode(pHDC, CM)
			SelectObject(sCopyDC0, XNO)
			DeleteDC(sCopyDC0)
			
		Else
			
			RetPlay = PlayEnhMetaFile(pHDC, BitBltFlag, r)
		End If
		
		' The hollow brush keeps the frame rectangle from painting over the picture just drawn.
		LPlgBrush.lbStyle = BS_HOLLOW
		LPlgBrush.lbColor = 0
		LPlgBrush.lbHatch = 0
		
		plHBrush = CreateBrushIndirect(LPlgBrush)
		
		hBS = SelectObject(pHDC, plHBrush)
		
		plHPen = mObjectCommon.SetPenStyle(PenStyle, LineWeight, LineColor)
		
		hPS = SelectObject(pHDC, plHPen)
		
		RectangleEx(pHDC, r.intLeft, r.intTop, r.intRight, r.intBottom)
		
		SelectObject(pHDC, hBS)
		DeleteObject(plHBrush)
		
		SelectObject(pHDC, hPS)
		DeleteObject(plHPen)
		
	End Sub



End Module
End Namespace
