Partial Class frmMain
    ''' <summary>
    ''' Icon for the tree's ImageList, cached by CacheShellIcon. A file gets the icon associated
    ''' with it; a folder, which ExtractAssociatedIcon refuses, gets a blank 16x16 placeholder.
    ''' </summary>
    Private Function GetShellopenIconAsImage(ByVal argPath As String) As Image
        If IO.Directory.Exists(argPath) Then Return New Bitmap(16, 16)
        Return Icon.ExtractAssociatedIcon(argPath).ToBitmap()
    End Function
End Class
