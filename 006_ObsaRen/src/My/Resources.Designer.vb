'------------------------------------------------------------------------------
' My.Resources of ObsaRen: strongly typed access to the resource "ObsaRen.Resources" (My/Resources.resx).
' Functions.LoadString reads its strings from the same resource.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ObsaRen.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AutoWinWin() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("AutoWinWin", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property InnWinWin() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("InnWinWin", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property TorneLin() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("TorneLin", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property AutoWinWinGesMaobra() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("AutoWinWinGesMaobra", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property InnWinWinGesMaobra() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("InnWinWinGesMaobra", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property TorneLinRegMaobra() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("TorneLinRegMaobra", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property AutoWinWinPedMan() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("AutoWinWinPedMan", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property InnWinWinPedMan() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("InnWinWinPedMan", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property TorneLinPedMan() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("TorneLinPedMan", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property AutoWinWinReqCmp() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("AutoWinWinReqCmp", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property InnWinWinReqCmp() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("InnWinWinReqCmp", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property TorneLinReqCmp() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("TorneLinReqCmp", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property AutoWinWinReqMat() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("AutoWinWinReqMat", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property InnWinWinReqMat() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("InnWinWinReqMat", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property TorneLinReqMat() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("TorneLinReqMat", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property AutoWinWinRegAbast() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("AutoWinWinRegAbast", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property InnWinWinRegAbast() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("InnWinWinRegAbast", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property TorneLinRegAbast() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("TorneLinRegAbast", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property AutoWinWinRegMaobra() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("AutoWinWinRegMaobra", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property InnWinWinRegMaobra() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("InnWinWinRegMaobra", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Pass_strength_gradient() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pass_strength_gradient", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AWW032() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AWW032", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IWW032() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IWW032", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mww() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Mww", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
