Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    '''   The add-in's resources (My Project/Resources.resx): the ribbon's button images.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ElnoTraAddIn.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property icons8_about_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_about_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_alarm_clock_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_alarm_clock_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_binoculars_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_binoculars_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_calculator_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_calculator_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_copy_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_copy_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_create_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_create_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_currency_exchange_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_currency_exchange_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_info_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_info_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_next_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_next_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_search_property_30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_search_property_30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
