Option Strict On
Option Explicit On


Namespace My.Resources

    ''' <summary>
    ''' A strongly-typed resource class for looking up the images and pages in Resources.resx.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("MelteRio.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = Value
            End Set
        End Property

        Friend ReadOnly Property password_hide_20() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("password_hide_20", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property password_show_20() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("password_show_20", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The main window's page. MainFrm fills its body with the records and log tables.
        ''' </summary>
        Friend ReadOnly Property ui() As String
            Get
                Return ResourceManager.GetString("ui", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The "Request record" page. Its script puts window.external.json into the element "json".
        ''' </summary>
        Friend ReadOnly Property view() As String
            Get
                Return ResourceManager.GetString("view", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
