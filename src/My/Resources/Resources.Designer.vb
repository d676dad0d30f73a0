Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Stellaxy2.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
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
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property AbandonedShip() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("AbandonedShip", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Arial_14() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Arial_14", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Arial_14_B() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Arial_14_B", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Arial_16() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Arial_16", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Arial_16_B() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Arial_16_B", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Arial_8() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Arial_8", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Bitwit() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Bitwit", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property BOLD_OCRAEXT16() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BOLD_OCRAEXT16", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property BossFight() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BossFight", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ChargePew() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ChargePew", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Crash() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Crash", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property CrashWarning() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("CrashWarning", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Credits() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Credits", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property CustShips1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("CustShips1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Door() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Door", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property DoorClose() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("DoorClose", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Eplode() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Eplode", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Exploring() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Exploring", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Fight() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Fight", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property fonts1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("fonts1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property FTL() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FTL", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property GameOver() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("GameOver", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property GasCloud1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("GasCloud1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Georgia_16() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Georgia_16", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property HoloClose() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("HoloClose", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property HoloOpen() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("HoloOpen", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Land() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Land", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Low_Battery() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Low_Battery", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property MainMenu() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MainMenu", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property MenuBeep() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MenuBeep", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property menuscreen1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("menuscreen1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Mining() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Mining", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ModSheet01() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ModSheet01", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ModSheet11() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ModSheet11", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ModSheet21() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ModSheet21", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Motorwerk_16() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Motorwerk_16", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Motorwerk_32() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Motorwerk_32", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property NewEGlogoEN_WHT1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("NewEGlogoEN_WHT1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property OCRAEXT16() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("OCRAEXT16", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property OCRAEXT8() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("OCRAEXT8", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Paint() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Paint", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Pew() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Pew", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property planets_sprites() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("planets_sprites", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property planets_sprites21() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("planets_sprites21", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property PxFont1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PxFont1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Quartz() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Quartz", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Quasar1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Quasar1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property QuestDone() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("QuestDone", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Rain1() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Rain1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property rain2() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("rain2", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Rain3() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Rain3", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Rain31() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Rain31", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Repair() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Repair", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property rover() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("rover", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property rover1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("rover1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property rover3() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("rover3", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SellBuy() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SellBuy", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Shieldup() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Shieldup", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SkiaKingTheme() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SkiaKingTheme", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SlopeWaterWarn() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SlopeWaterWarn", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Snow1() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Snow1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property snow2() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("snow2", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Snow3() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Snow3", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Snow31() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Snow31", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SolarPanel() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolarPanel", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Spark() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Spark", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SpeedWarning() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SpeedWarning", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Sploosh() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Sploosh", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SSview() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SSview", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property supernova_prototype1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("supernova_prototype1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Symbol_16() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Symbol_16", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Tablet() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Tablet", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Thrust() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Thrust", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Thrust1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Thrust1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Thrust3() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Thrust3", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Thunder() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Thunder", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Title_Screens1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Title_Screens1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property TNR() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("TNR", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property TradeCentre() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("TradeCentre", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Warping() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Warping", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
    End Module
End Namespace
