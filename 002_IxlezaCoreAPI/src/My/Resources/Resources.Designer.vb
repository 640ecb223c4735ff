Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Třída prostředku se silnými typy pro vyhledávání lokalizovaných řetězců atd.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Vrací instanci ResourceManager používanou touto třídou.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Ixleza.Core.API.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Přepíše vlastnost CurrentUICulture aktuálního vlákna pro všechna
        '''  prohledání prostředků pomocí této třídy prostředků se silnými typy.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Byte[].
        '''</summary>
        Friend ReadOnly Property ixleza_dev_64x64() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ixleza_dev_64x64", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Byte[].
        '''</summary>
        Friend ReadOnly Property ixleza_nuget_64x64() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ixleza_nuget_64x64", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Vyhledá lokalizovaný řetězec.
        '''</summary>
        Friend ReadOnly Property Overview() As String
            Get
                Return ResourceManager.GetString("Overview", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
