Imports System.Runtime.InteropServices

Public Class ExtractIconMS


    Private Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfo" (ByVal pszPath As String, ByVal _
    dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_LARGEICON As Integer = &H0

    Private nIndex = 0

#Region "Icon"

    Private Structure SHFILEINFO
        Public hIcon As IntPtr  ' : icon        
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> Public szTypeName As String
    End Structure


#End Region

    Public Shared Function GetIcon(ByVal Path As String) As Icon
        Dim fi As New SHFILEINFO
        Try
            ' The flags combine to &H101, asking for a small icon handle in fi.hIcon; the
            ' function's return value is not checked, so success is judged only by hIcon.
            SHGetFileInfo(Path, 0, fi, Marshal.SizeOf(fi), SHGFI_ICON Or SHGFI_SMALLICON)
            If fi.hIcon = 0 Then
                Dim str As String = Mid(Path, 1, 4).ToUpper()
                If str = "HTTP" OrElse str = "WWW." Then
                    ' The icon returned owns a copy of the handle, so the one GetHicon made is destroyed.
                    Dim hIcon As IntPtr = My.Resources.ico_web.GetHicon
                    Dim WebIcon As Icon = DirectCast(Icon.FromHandle(hIcon).Clone(), Icon)
                    DestroyIcon(hIcon)
                    Return WebIcon
                Else
                    Return My.Resources.icon
                End If
            Else
                ' Cloning gives the returned Icon its own handle, which is why fi.hIcon can be
                ' destroyed on the next line without invalidating it.
                Dim ActualIcon As Icon = DirectCast(Icon.FromHandle(fi.hIcon).Clone(), Icon)
                DestroyIcon(fi.hIcon)
                If ActualIcon IsNot Nothing Then
                    Return ActualIcon
                Else
                    Return My.Resources.icon
                End If
            End If
        Catch ex As System.Exception
            ' An exception from the shell call or the resource lookup yields the default icon
            ' rather than propagating.
            Return My.Resources.icon
        End Try
    End Function
End Class
