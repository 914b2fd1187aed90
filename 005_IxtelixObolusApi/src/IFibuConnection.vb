Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <Summary>
''' Daten zur Verbindung mit der Fibu / Tabelle: def_extd
''' </Summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("BC6BA974-A5E6-40A6-A121-EFF611CC6FE1")>
Public Interface IFibuConnection

    ''' <summary>
    ''' Key der Tabelle
    ''' Feld: ext_key. 
    ''' 1_16_1_18.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1_16_1_18</returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_key. 1_16_1_18")>
    <DisplayName("Key")>
    ReadOnly Property Key() As String

    ''' <summary>
    ''' Feld: ext_lnr. 
    ''' Automatische fortlaufende nummer pro Mandant.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_lnr. Laufnummer: Automatische fortlaufende nummer pro Mandant")>
    <DisplayName("Id")>
    ReadOnly Property Id() As Integer

    ''' <summary>
    ''' Feld: ext_dire. 
    ''' Verbindungs-Infos, Pfad bei Sage.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_dire. Verbindungs-Infos, Pfad bei Sage")>
    <DisplayName("ConnectionInfo")>
    Property ConnectionInfo() As String


    ''' <summary>
    ''' Feld: ext_file. 
    ''' Benutzername für Login. Früher Mandantendatei / individuell testman1 ??.
    ''' </summary>
    ''' <value></value>
    ''' <returns>testmannn</returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_file. Benutzername für Login. Früher Mandantendatei / individuell testman1 ??")>
    <DisplayName("Username")>
    Property Username() As String

    ''' <summary>
    ''' Feld: ext_passwd. 
    ''' Mandantenpasswort bei Sage, sonst Login Passwort.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_passwd. Mandantenpasswort bei Sage, sonst Login Passwort")>
    <DisplayName("Password")>
    Property Password() As String


    ''' <summary>
    ''' Feld: ext_mman. 
    ''' Mirus oder Topal Mandanten-ID/Nummer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_mman. Mirus oder Topal Mandanten-ID/Nummer")>
    <DisplayName("ClientNumber")>
    Property ExternalClientNumber() As Integer


    ''' <summary>
    ''' Feld: ext_mges. 
    ''' Topal Geschäftsjahr-ID oder Mirus Startmonat.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1</returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_mges. Topal Geschäftsjahr-ID oder Mirus Startmonat")>
    <DisplayName("BusinessYearNr")>
    Property ExternalBusinessYearNr() As Integer

    ''' <summary>
    ''' Feld: ext_wprofil. 
    ''' Url zu Webservice. Früher W&amp;W Profil.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_wprofil. Url zu Webservice. Früher W&W Profil")>
    <DisplayName("WebserviceUrl")>
    Property WebserviceUrl() As String

    ''' <summary>
    ''' Feld: ext_wman. 
    ''' Webservice Eigentümer wird zurzeit nur von Mirus verwendet. Früher W&amp;W Fibumandantennummer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_wman. Webservice Eigentümer wird zurzeit nur von Mirus verwendet. Früher W&W Fibumandantennummer")>
    <DisplayName("WebserviceOwner")>
    Property WebserviceOwner() As String

    ''' <summary>
    ''' Feld: ext_wges. 
    ''' Reserve1 Früher W&amp;W Fibugeschäftsjahrnummer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_wges. Reserve1 Früher W&W Fibugeschäftsjahrnummer")>
    <DisplayName("Reserve1")>
    Property Reserve1() As String

    ''' <summary>
    ''' Feld: ext_wrk. 
    ''' Reserve2 Früher W&amp;W Fiburechnungskreisnummer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_wrk. Reserve2 Früher W&W Fiburechnungskreisnummer")>
    <DisplayName("Reserve2")>
    Property Reserve2() As String

    ''' <summary>
    ''' Feld: ext_data. 
    ''' Anfangsdatum des GJs.
    ''' </summary>
    ''' <value></value>
    ''' <returns>01.01.2014</returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_data. Anfangsdatum des GJs")>
    <DisplayName("DateFrom")>
    Property DateFrom() As Date

    ''' <summary>
    ''' Feld: ext_datb. 
    ''' Enddatum des GJs.
    ''' </summary>
    ''' <value></value>
    ''' <returns>31.12.2015</returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_datb. Enddatum des GJs")>
    <DisplayName("DateTo")>
    Property DateTo() As Date


    ''' <summary>
    ''' Feld: ext_scode. 
    ''' 0=Nicht berücksichtigen  1=Ja.
    ''' </summary>
    ''' <returns>True/False</returns>
    ''' <value></value>
    <Description("Feld: ext_scode. 0=Nicht berücksichtigen  1=Ja")>
    <DisplayName("Sesam-Code")>
    Property CodeActivated() As Boolean

    ''' <summary>
    ''' Feld: ext_fibu. 
    ''' 1=Sesam 2=Mirus 3=W&amp;W 5=Abacus 6=Topal.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1</returns>
    ''' <remarks></remarks>
    <Description("Feld: ext_fibu. 1=Sesam 2=Mirus 3=W&W 5=Abacus 6=Topal")>
    <DisplayName("Fibutyp")>
    Property FibuType() As FibuTypes


    ''' <summary>
    ''' Returns the corresponding application object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Application As Application

End Interface
