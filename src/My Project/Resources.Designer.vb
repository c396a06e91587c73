Namespace My.Resources

    ''' <summary>
    ''' The strongly typed resources of Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ts.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property icoMainIcon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoMainIcon", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoDownload() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoDownload", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoFolder16x16Closed() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoFolder16x16Closed", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoFolder16x16Opened() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoFolder16x16Opened", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoListviewItem16x16() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoListviewItem16x16", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoFolderUp16x16() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoFolderUp16x16", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoSortAscending16x16() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoSortAscending16x16", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoSortDescending16x16() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoSortDescending16x16", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoUnSort16x16() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoUnSort16x16", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoFolder32x32Closed() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoFolder32x32Closed", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoFolder32x32Opened() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoFolder32x32Opened", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoListviewItem32x32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoListviewItem32x32", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoFolderUp32x32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoFolderUp32x32", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoSortAscending32x32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoSortAscending32x32", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icoSortDescending32x32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icoSortDescending32x32", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property picPayPal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("picPayPal", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picPayPal_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("picPayPal_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
