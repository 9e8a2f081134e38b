Namespace FreePhotomasterPro.NET
Module mSpecialFolder
    ''' <summary>
    ''' Returns None for an empty path, a drive root or one of the listed special folders. Returns
    ''' Copy for a path containing a doubled separator, and Move otherwise.
    ''' </summary>
    Function SpecialFolderDragDropEffects(ByVal strFolderPath As String) As System.Windows.Forms.DragDropEffects
        Dim strDesktopPath As String
        ' This also keeps the Substring below from running on an empty string, where a start index
        ' of -1 would throw.
        If strFolderPath = String.Empty Then Return DragDropEffects.None
        ' One trailing separator is dropped because paths from GetFolderPath end without one. The
        ' checks below are exact string matches, so a path to the same folder written differently
        ' is not caught.
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            ' Only one trailing separator is removed, so a drive root written as a letter, a colon
            ' and a separator becomes the letter and colon and is caught by the colon test further
            ' down. A path that is only one separator becomes empty here, and the empty-path check
            ' above does not run again on it.
            strFolderPath = strFolderPath.Substring(0, strFolderPath.Length - 1)
        End If
        ' The variable is reused for every special folder, not just the desktop. Each test returns
        ' None on an exact match, so the order of the tests does not change the result. A later
        ' test repeating an earlier folder never matches.
        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Favorites)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.System)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.System)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Cookies)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None

        strDesktopPath = Environment.GetFolderPath(Environment.SpecialFolder.History)
        If strFolderPath = strDesktopPath Then Return DragDropEffects.None
        'ディスクトップでないドライブで　"ドライブ名:"となっているものは除く
        If strFolderPath.IndexOf(cPublicVar.m_strPathSeparatorChar & cPublicVar.m_strPathSeparatorChar) <> -1 Then
            Return DragDropEffects.Copy
        ElseIf strFolderPath.EndsWith(":") Then
            ' After the trailing separator is stripped, a drive root such as the letter D, a colon
            ' and a separator arrives here as the letter and colon and gets None. A longer path
            ' ending in a colon also lands here.
            Return DragDropEffects.None
        End If
        ' Only the exact special folders are excluded, so their subfolders reach this line. For
        ' example, a folder inside the pictures folder gets Move, while the pictures folder itself
        ' got None above.
        Return DragDropEffects.Move
    End Function
End Module
End Namespace
