'--------------------------------------------------------------------------------
' Objects:
'  IconExtractor Class
' Description:
'   Uses Windows 32 API functions
'   to retrieve icons with different 
'   dimensions from specified file.
'--------------------------------------------------------------------------------
Imports System.Runtime.InteropServices

''' <summary>
''' Every native icon handle obtained here is copied into a Bitmap and then released with
''' DestroyIcon. Callers only ever receive managed bitmaps.
''' </summary>
Public Class IconExtractor

#Region "Constants"

  ''' <summary>
  ''' Flag value 0x100 asks SHGetFileInfo to fill hIcon with an icon handle.
  ''' </summary>
  Private Const SHGFI_ICON As Integer = 256

  ''' <summary>
  ''' Icon size
  ''' </summary>
  ''' <remarks></remarks>
  Public Enum IconSize
    ' The values are the shell's flags: 0 asks for the large icon, 1 for the small one.
    Small = 1
    Large = 0
  End Enum

#End Region

#Region "Public "


  ''' <summary>
  ''' Retrieve default icon of specified extension
  ''' </summary>
  ''' <param name="strFileName"></param>
  ''' <param name="eSize"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function GetAssociatedIcon(ByVal strFileName As String, ByVal eSize As IconSize) As Bitmap

    Dim fil As New NativeMethods.SHFILEINFO

    ' The buffers are pre-sized to the fixed field lengths of the Win32 SHFILEINFO structure: 260
    ' and 80 characters.
    fil.szDisplayName = New String(ChrW(0), 260)
    fil.szTypeName = New String(ChrW(0), 80)

    NativeMethods.SHGetFileInfo(strFileName, 0, fil, Marshal.SizeOf(fil), SHGFI_ICON Or eSize)

    ' Nothing is returned when the shell gives no icon, as GetIcon does.
    If fil.hIcon.Equals(IntPtr.Zero) Then Return Nothing

    ' ToBitmap copies the image, and Icon.FromHandle does not take ownership of the handle. That
    ' is why the handle can be destroyed right after the copy.
    GetAssociatedIcon = System.Drawing.Icon.FromHandle(fil.hIcon).ToBitmap
    NativeMethods.DestroyIcon(fil.hIcon)

  End Function

  ''' <summary>
  ''' Extract a sigle icon(indexed) from the specified file.
  ''' </summary>
  ''' <param name="strFileName"></param>
  ''' <param name="intIconIndex"></param>
  ''' <param name="eSize"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function GetIcon(ByVal strFileName As String,
                                 ByVal intIconIndex As Integer,
                                 ByVal eSize As IconSize) As Bitmap

    Dim hLarge As IntPtr
    Dim hSmall As IntPtr

    Dim bmpIcon As Bitmap = Nothing

    ' A count of 1 fills both a large and a small handle for this one index. A zero handle means
    ' the file has no icon of that size at that index.
    NativeMethods.ExtractIconEx(strFileName, intIconIndex, hLarge, hSmall, 1)

    If eSize = IconSize.Small Then

      If Not hSmall.Equals(IntPtr.Zero) Then

        bmpIcon = System.Drawing.Icon.FromHandle(hSmall).ToBitmap

      End If

    Else

      If Not hLarge.Equals(IntPtr.Zero) Then

        bmpIcon = System.Drawing.Icon.FromHandle(hLarge).ToBitmap

      End If

    End If

    ' Both handles were created by ExtractIconEx, so both are released, not only the one that was
    ' converted.
    NativeMethods.DestroyIcon(hSmall)
    NativeMethods.DestroyIcon(hLarge)

    ' Nothing is returned when the requested size has no icon at the given index.
    Return bmpIcon

  End Function

  ''' <summary>
  ''' Retrieve all icons in specified file.
  ''' </summary>
  ''' <param name="strFileName"></param>
  ''' <param name="eSize"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function GetAllIcons(ByVal strFileName As String,
                                     ByVal eSize As IconSize) As List(Of Bitmap)

    Dim hLarge As IntPtr
    Dim hSmall As IntPtr
    Dim intIconIndex As Integer = 0

    Dim listIcons As New List(Of Bitmap)

    ' Icons are read one index at a time, starting at 0. The loop stops at the first index where
    ' the requested size gives no handle.
    NativeMethods.ExtractIconEx(strFileName, intIconIndex, hLarge, hSmall, 1)

    If eSize = IconSize.Small Then

      Do Until hSmall.Equals(IntPtr.Zero)

        listIcons.Add(System.Drawing.Icon.FromHandle(hSmall).ToBitmap)
        NativeMethods.DestroyIcon(hSmall)
        ' The handle of the size not requested is released on every pass too, so no handle
        ' survives the next ExtractIconEx call.
        NativeMethods.DestroyIcon(hLarge)
        intIconIndex += 1
        NativeMethods.ExtractIconEx(strFileName, intIconIndex, hLarge, hSmall, 1)

      Loop

    Else

      Do Until hLarge.Equals(IntPtr.Zero)

        listIcons.Add(System.Drawing.Icon.FromHandle(hLarge).ToBitmap)
        NativeMethods.DestroyIcon(hSmall)
        NativeMethods.DestroyIcon(hLarge)
        intIconIndex += 1
        NativeMethods.ExtractIconEx(strFileName, intIconIndex, hLarge, hSmall, 1)

      Loop

    End If

    ' The last ExtractIconEx call may still have returned a handle for the other size.
    NativeMethods.DestroyIcon(hSmall)
    NativeMethods.DestroyIcon(hLarge)

    Return listIcons

  End Function

  ''' <summary>
  ''' Fill the ImageList object with icons from the selected file
  ''' </summary>
  ''' <param name="strFileName"></param>
  ''' <param name="eSize"></param>
  ''' <param name="imgImageList"></param>
  ''' <remarks>Without using Icon.VB Structure, ImageList object has associate icon with an alpha-channel</remarks>
  Public Shared Sub FillImageList(ByVal strFileName As String,
                                  ByVal eSize As IconSize,
                                  ByRef imgImageList As ImageList)

    Dim hLarge As IntPtr
    Dim hSmall As IntPtr
    Dim intIconIndex As Integer = 0

    imgImageList.Images.Clear()
    ' 32-bit depth keeps the icons' alpha channel. The size is set before any image is added,
    ' because the ImageList scales each added image to ImageSize.
    imgImageList.ColorDepth = ColorDepth.Depth32Bit
    If (eSize = IconSize.Large) Then
      imgImageList.ImageSize = New Size(32, 32)
    Else
      imgImageList.ImageSize = New Size(16, 16)
    End If

    NativeMethods.ExtractIconEx(strFileName, intIconIndex, hLarge, hSmall, 1)

    If eSize = IconSize.Small Then

      Do Until hSmall.Equals(IntPtr.Zero)

        imgImageList.Images.Add(System.Drawing.Icon.FromHandle(hSmall).ToBitmap)
        NativeMethods.DestroyIcon(hSmall)
        NativeMethods.DestroyIcon(hLarge)
        intIconIndex += 1
        NativeMethods.ExtractIconEx(strFileName, intIconIndex, hLarge, hSmall, 1)

      Loop

    Else

      Do Until hLarge.Equals(IntPtr.Zero)

        imgImageList.Images.Add(System.Drawing.Icon.FromHandle(hLarge).ToBitmap)
        NativeMethods.DestroyIcon(hSmall)
        NativeMethods.DestroyIcon(hLarge)
        intIconIndex += 1
        NativeMethods.ExtractIconEx(strFileName, intIconIndex, hLarge, hSmall, 1)

      Loop

    End If

    NativeMethods.DestroyIcon(hSmall)
    NativeMethods.DestroyIcon(hLarge)

  End Sub

#End Region

End Class
