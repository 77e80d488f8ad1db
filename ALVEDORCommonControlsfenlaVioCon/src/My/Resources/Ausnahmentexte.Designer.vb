Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class Ausnahmentexte
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ALVEDOR.Common.Controls.fenlaVioControls.Ausnahmentexte", GetType(Ausnahmentexte).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property AbfrageFehler() As String
            Get
                Return ResourceManager.GetString("AbfrageFehler", resourceCulture)
            End Get
        End Property

		Friend Shared ReadOnly Property LadeFehler() As String
			Get
				Return ResourceManager.GetString("LadeFehler", resourceCulture)
			End Get
		End Property
        
        Friend Shared ReadOnly Property NichtGefunden() As String
            Get
                Return ResourceManager.GetString("NichtGefunden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UngültigerDatentyp() As String
            Get
                Return ResourceManager.GetString("UngültigerDatentyp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ZugriffsFehler() As String
            Get
                Return ResourceManager.GetString("ZugriffsFehler", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
