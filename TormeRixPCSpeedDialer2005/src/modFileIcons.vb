' Looks up shell icons for files and folders through SHGetFileInfo, and attaches the system image
' list to native list view and tree view controls. Each lookup sizes an SHFILEINFO with
' Marshal.SizeOf, chooses SHGFI flags for large or small icons, calls the shell, then destroys the
' icon handle the shell created. The index functions keep only iIcon, a position in the system
' image list. The Icon functions return a clone that outlives the destroyed handle. The image list
' setters send the list handle to the control with SendMessage, so the indices returned here can
' be used as the control's image indices.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Imports System.IO

Module modFileIcons

    ''' <summary>
    ''' Size of the display name buffer in SHFILEINFO, in characters.
    ''' </summary>
    Private Const MAX_PATH As Integer = 260
    Private Const LVM_FIRST As Int32 = &H1000
    ''' <summary>
    ''' LVM_FIRST + 3 gives &amp;H1003, the list view message that assigns an image list.
    ''' </summary>
    Private Const LVM_SETIMAGELIST As Int32 = (LVM_FIRST + 3)
    ''' <summary>
    ''' 4352 is &amp;H1100, so this is &amp;H1109, the tree view message that assigns an image list.
    ''' </summary>
    Private Const TVM_SETIMAGELIST As Int32 = (4352 + 9)

    Private Declare Function SHGetFileInfo Lib "shell32.dll" _
        (ByVal pszPath As String, _
        ByVal dwFileAttributes As Integer, _
        ByRef psfi As SHFILEINFO, _
        ByVal cbFileInfo As Integer, _
        ByVal uFlags As Integer) As IntPtr

    Private Declare Function DestroyIcon Lib "user32.dll" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Int32

    Private Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As IntPtr) As Int32


    ''' <summary>
    ''' The layout must match the native SHFILEINFO. The fixed string sizes 260 and 80 determine the
    ''' size passed as cbFileInfo, and the handle takes the size of a pointer.
    ''' </summary>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Int32
        Public dwAttributes As Int32
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH), VBFixedString(260)> _
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80), VBFixedString(80)> _
        Public szTypeName As String
    End Structure
    ''' <summary>
    ''' Flag bits for SHGetFileInfo's uFlags, combined with Or. LARGEICON is zero, so leaving out
    ''' SMALLICON yields the large icon.
    ''' </summary>
    Private Enum SHGFI As Integer
        ATTRIBUTES = &H800&
        DISPLAYNAME = &H200&
        EXETYPE = &H2000&
        ICON = &H100&
        ICONLOCATION = &H1000&
        LARGEICON = &H0&
        LINKOVERLAY = &H8000&
        OPENICON = &H2&
        PIDL = &H8&
        SELECTED = &H10000
        SHELLICONSIZE = &H4&
        SMALLICON = &H1&
        SYSICONINDEX = &H4000&
        TYPENAME = &H400&
        USEFILEATTRIBUTES = &H10&
    End Enum

    Public Function GetAssociatedFileIconIndex(ByVal File As String, ByVal LargeIcon As Boolean) As Integer
        Dim shfi As SHFILEINFO = New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim uFlags As SHGFI
        ' USEFILEATTRIBUTES makes the shell judge the path by its name and extension with the
        ' attributes given as 0, so the file need not exist. For example, "x.txt" yields the icon
        ' for .txt files.
        If LargeIcon = True Then uFlags = SHGFI.ICON Or SHGFI.USEFILEATTRIBUTES Or SHGFI.LARGEICON Else uFlags = SHGFI.ICON Or SHGFI.USEFILEATTRIBUTES Or SHGFI.SMALLICON
        SHGetFileInfo(File, 0, shfi, cbFileInfo, uFlags)
        ' Only the index is kept, so the icon handle created by SHGFI.ICON is destroyed right
        ' away.
        DestroyIcon(shfi.hIcon)
        Return shfi.iIcon
    End Function

    Public Function GetAssociatedFileIconAsIcon(ByVal File As String, ByVal LargeIcon As Boolean) As Icon
        Dim shfi As SHFILEINFO = New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim uFlags As SHGFI
        If LargeIcon = True Then uFlags = SHGFI.ICON Or SHGFI.USEFILEATTRIBUTES Or SHGFI.LARGEICON Else uFlags = SHGFI.ICON Or SHGFI.USEFILEATTRIBUTES Or SHGFI.SMALLICON
        SHGetFileInfo(File, 0, shfi, cbFileInfo, uFlags)
        ' Icon.FromHandle does not own the handle, so the clone makes an independent copy that
        ' stays valid after DestroyIcon on the next line. Nothing is returned when the shell
        ' produced no icon.
        If shfi.hIcon = IntPtr.Zero Then GetAssociatedFileIconAsIcon = Nothing Else GetAssociatedFileIconAsIcon = DirectCast(Drawing.Icon.FromHandle(shfi.hIcon).Clone, Drawing.Icon)
        DestroyIcon(shfi.hIcon)
    End Function

    Public Function GetAssociatedFolderIconIndex(ByVal File As String, ByVal LargeIcon As Boolean) As Integer
        Dim shfi As SHFILEINFO = New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim uFlags As SHGFI
        ' USEFILEATTRIBUTES is left out here, so the shell inspects the actual item at the path.
        If LargeIcon = True Then uFlags = SHGFI.ICON Else uFlags = SHGFI.ICON Or SHGFI.SMALLICON
        SHGetFileInfo(File, 0, shfi, cbFileInfo, uFlags)
        DestroyIcon(shfi.hIcon)
        Return shfi.iIcon
    End Function

    Public Function GetAssociatedFolderIconAsIcon(ByVal File As String, ByVal LargeIcon As Boolean) As Icon
        Dim shfi As SHFILEINFO = New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim uFlags As SHGFI
        If LargeIcon = True Then uFlags = SHGFI.ICON Else uFlags = SHGFI.ICON Or SHGFI.SMALLICON
        SHGetFileInfo(File, 0, shfi, cbFileInfo, uFlags)
        If shfi.hIcon = IntPtr.Zero Then GetAssociatedFolderIconAsIcon = Nothing Else GetAssociatedFolderIconAsIcon = DirectCast(Drawing.Icon.FromHandle(shfi.hIcon).Clone, Drawing.Icon)
        DestroyIcon(shfi.hIcon)
    End Function

    Public Function SetListViewImageList(ByVal ListViewHandle As IntPtr, ByVal LargeIcon As Boolean) As Boolean
        Dim imageHandle(1) As IntPtr
        Try
            Dim shfiComputer As SHFILEINFO = New SHFILEINFO

            If LargeIcon Then
                ' With SYSICONINDEX, SHGetFileInfo returns the handle of the system image list.
                ' The path is the root of the system folder's drive, for example "C:\" for
                ' "C:\Windows\system32".
                imageHandle(0) = SHGetFileInfo(IO.Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.System)), 0, shfiComputer, Marshal.SizeOf(shfiComputer), SHGFI.SYSICONINDEX Or SHGFI.ICON Or SHGFI.LARGEICON)
                ' A wParam of 0 sets the list view's normal (large icon) image list, and 1 sets
                ' its small icon list.
                SendMessage(ListViewHandle, LVM_SETIMAGELIST, 0, imageHandle(0))
            Else
                imageHandle(1) = SHGetFileInfo(IO.Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.System)), 0, shfiComputer, Marshal.SizeOf(shfiComputer), SHGFI.SYSICONINDEX Or SHGFI.ICON Or SHGFI.SMALLICON)
                SendMessage(ListViewHandle, LVM_SETIMAGELIST, 1, imageHandle(1))
            End If
            ' SHGFI.ICON also made an icon handle, which the caller owns.
            DestroyIcon(shfiComputer.hIcon)
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function SetTreeViewImageList(ByVal TreeViewHandle As IntPtr, ByVal LargeIcon As Boolean) As Boolean
        Dim imageHandle(1) As IntPtr
        Try
            Dim shfiComputer As SHFILEINFO = New SHFILEINFO

            If LargeIcon Then
                imageHandle(0) = SHGetFileInfo(IO.Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.System)), 0, shfiComputer, Marshal.SizeOf(shfiComputer), SHGFI.SYSICONINDEX Or SHGFI.ICON Or SHGFI.LARGEICON)
                SendMessage(TreeViewHandle, TVM_SETIMAGELIST, 0, imageHandle(0))
            Else
                imageHandle(0) = SHGetFileInfo(IO.Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.System)), 0, shfiComputer, Marshal.SizeOf(shfiComputer), SHGFI.SYSICONINDEX Or SHGFI.ICON Or SHGFI.SMALLICON)
                ' Tree views have one image list for item icons, so wParam is 0 for both sizes.
                ' The chosen size decides which system list is attached.
                SendMessage(TreeViewHandle, TVM_SETIMAGELIST, 0, imageHandle(0))
            End If
            DestroyIcon(shfiComputer.hIcon)
            Return True
        Catch
            Return False
        End Try
    End Function

End Module
