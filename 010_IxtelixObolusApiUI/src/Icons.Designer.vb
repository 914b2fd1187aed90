Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

'''<summary>
'''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
Friend Class Icons
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Ixtelix.Obolus.Api.UI.Icons", GetType(Icons).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
    '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property allerahmenlinien() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("allerahmenlinien", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property allerahmenlinien_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("allerahmenlinien_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnelt.
    '''</summary>
    Friend Shared ReadOnly Property IXTELIX_Obolus_32x32() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("IXTELIX_Obolus_32x32", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property backColorIcon() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("backColorIcon", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property blue_bag() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("blue_bag", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property bold() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("bold", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property brown_bag() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("brown_bag", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property calc0() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("calc0", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property calc1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("calc1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property doppelt_unten() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("doppelt_unten", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property doppelt_unten_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("doppelt_unten_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property fett_unten() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("fett_unten", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property fett_unten_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("fett_unten_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property fontColorIcon() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("fontColorIcon", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property green() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("green", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property green_bag() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("green_bag", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property green_closed_folder() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("green_closed_folder", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property green_opened_folder() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("green_opened_folder", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property italic() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("italic", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property kein_rahmen() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("kein_rahmen", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property kein_rahmen_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("kein_rahmen_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnelt.
    '''</summary>
    Friend Shared ReadOnly Property Kore() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("Kore", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property leer0() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("leer0", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property leer1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("leer1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property man0() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("man0", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property man1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("man1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property man2() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("man2", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_unten() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_unten", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_unten_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_unten_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_unten_disabled1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_unten_disabled1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_unten1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_unten1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_untendoppelt() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_untendoppelt", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_untendoppelt_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_untendoppelt_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_untendoppelt_disabled1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_untendoppelt_disabled1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_untendoppelt1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_untendoppelt1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_untenfett() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_untenfett", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_untenfett_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_untenfett_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_untenfett_disabled1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_untenfett_disabled1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property oben_untenfett1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("oben_untenfett1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property percent01() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("percent01", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property percent02() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("percent02", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property printer() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("printer", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmen() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmen", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmen_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmen_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmenfett() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmenfett", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmenfett_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmenfett_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmenlinie_links() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmenlinie_links", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmenlinie_links_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmenlinie_links_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmenlinie_links_rechts() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmenlinie_links_rechts", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmenlinie_rechts() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmenlinie_rechts", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmenlinie_unten() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmenlinie_unten", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property rahmenlinie_unten_disabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("rahmenlinie_unten_disabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property red() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("red", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property red_bag() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("red_bag", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property save() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("save", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property suche() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("suche", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnelt.
    '''</summary>
    Friend Shared ReadOnly Property tools01() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("tools01", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnelt.
    '''</summary>
    Friend Shared ReadOnly Property tools02() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("tools02", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property top() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("top", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property underline() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("underline", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property white() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("white", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property yellow() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("yellow", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property yellow_closed_folder_white() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("yellow_closed_folder_white", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property yellow_opened_folder_white() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("yellow_opened_folder_white", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
End Class
End Namespace
