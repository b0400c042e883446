Option Strict On
Option Explicit On

Namespace My.Resources
    ''' <summary>The app's icons (Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("GALNEVIA.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property App() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("App"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property App_PRO() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("App_PRO"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property App_Y() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("App_Y"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property App_Z() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("App_Z"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property App_B() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("App_B"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
