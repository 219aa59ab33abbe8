'------------------------------------------------------------------------------
' Strongly typed access to My Project\Resources.resx: the dialog title font and the 28 flag images
' (blank placeholders) that Language.GetBitmap returns.
'------------------------------------------------------------------------------

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("LORVETRO.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _01Austria() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_01Austria"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _02Belgium() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_02Belgium"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _03Bulgaria() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_03Bulgaria"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _04Cyprus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_04Cyprus"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _05CzechRepublic() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_05CzechRepublic"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _06Denmark() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_06Denmark"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _07Estonia() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_07Estonia"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _08EuropeanUnion() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_08EuropeanUnion"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _09Finland() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_09Finland"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _10France() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_10France"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _11Germany() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_11Germany"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _12Greece() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_12Greece"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _13Hungary() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_13Hungary"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _14Ireland() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_14Ireland"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _15Italy() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_15Italy"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _16Latvia() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_16Latvia"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _17Lithuania() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_17Lithuania"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _18Luxembourg() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_18Luxembourg"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _19Malta() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_19Malta"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _20Netherlands() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_20Netherlands"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _21Poland() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_21Poland"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _22Portugal() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_22Portugal"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _23Romania() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_23Romania"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _24Slovakia() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_24Slovakia"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _25Slovenia() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_25Slovenia"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _26Spain() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_26Spain"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _27Sweden() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_27Sweden"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _28UnitedKingdom() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_28UnitedKingdom"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
