Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' The drawing cursors of the photo editors: the pen shown while a free-hand line is drawn and the
''' rotate cursor. Each cursor is kept with the handle it was made from, so DestroyCursor can
''' release both together.
''' </summary>
Module cCustomCursor

    Public m_PenCursor As Cursor
    Public m_PencurPtr As IntPtr
    Public m_RotateCursor As Cursor
    Public m_RotatePtr As IntPtr

    ''' <summary>
    ''' Makes the pen cursor (hot spot at the pen tip, lower left) and returns it; the icon handle
    ''' it was made from is returned in curPtr. The pen art is not in the files, so the pen is
    ''' drawn here as a plain stroke.
    ''' </summary>
    Public Function CreatePenCursor(ByRef curPtr As IntPtr) As Cursor
        Dim bmp As New Bitmap(32, 32)
        Try
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Transparent)
                Using p As New Pen(Color.Black, 3)
                    g.DrawLine(p, 4, 27, 24, 7)
                End Using
                g.DrawLine(Pens.Black, 0, 31, 4, 27)
            End Using
            curPtr = bmp.GetHicon()
            Using ic As Icon = Icon.FromHandle(curPtr), ms As New MemoryStream()
                ic.Save(ms)
                Dim data() As Byte = ms.ToArray()
                ' An icon file becomes a cursor file by its type word (2) and the hot spot that
                ' takes the place of planes/bit count in the directory entry.
                data(2) = 2
                data(10) = 0 : data(11) = 0
                data(12) = 31 : data(13) = 0
                Return New Cursor(New MemoryStream(data))
            End Using
        Catch
            Return Cursors.Cross
        Finally
            bmp.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Releases a cursor made by CreatePenCursor and clears both the cursor and its handle.
    ''' </summary>
    Public Sub DestroyCursor(ByRef curPtr As IntPtr, ByRef cur As Cursor)
        If cur IsNot Nothing AndAlso cur IsNot Cursors.Cross Then
            Try
                cur.Dispose()
            Catch
            End Try
        End If
        cur = Nothing
        curPtr = IntPtr.Zero
    End Sub

End Module
End Namespace
