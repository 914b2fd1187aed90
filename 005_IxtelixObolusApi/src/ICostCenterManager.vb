Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Kostenstellenleiter (KSL) / Tabelle: kos_slk
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("C0E5438C-32A0-44B6-805C-94C010155AB8")>
Public Interface ICostCenterManager

    ''' <summary>
    ''' Key der Tabelle
    ''' Feld: kslk_key. 
    ''' 1_16_1_3.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1_16_1_3</returns>
    ''' <remarks></remarks>
    <Description("Feld: kksl_key. 1_17_1_3")>
    <DisplayName("Key")>
    ReadOnly Property Key() As String

    ''' <summary>
    ''' Feld: kslk_num. Primary Key in Kombination mit kslkd_client.
    ''' 1..n.
    ''' </summary>
    ''' <value></value>
    ''' <returns>3</returns>
    ''' <remarks></remarks>
    <Description("Feld: kksl_num. 3")>
    <DisplayName("Laufnummer Detail")>
    ReadOnly Property Id() As Integer

    ''' <summary>
    ''' Feld: kslk_nam. 
    ''' Text max. 30.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Meier</returns>
    ''' <remarks></remarks>
    <Description("Feld: kksl_nam. Meier")>
    <DisplayName("Namen")>
    Property Name() As String

    ''' <summary>
    ''' Feld: kslk_tel. 
    ''' Text max. 20.
    ''' </summary>
    ''' <value></value>
    ''' <returns>01/777 33 44</returns>
    ''' <remarks></remarks>
    <Description("Feld: kksl_tel. 01/777 33 44")>
    <DisplayName("Telefon")>
    Property PhoneNumber() As String

    ''' <summary>
    ''' Feld: kslk_kur. 
    ''' Text max. 4.
    ''' </summary>
    ''' <value></value>
    ''' <returns>MH </returns>
    ''' <remarks></remarks>
    <Description("Feld: kksl_kur. MH")>
    <DisplayName("Kurzzeichen")>
    Property Code() As String

    ''' <summary>
    ''' Feld: kslk_vor. 
    ''' Text max. 20 / Werner.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Vorname.</returns>
    ''' <remarks></remarks>
    <Description("Feld: kksl_vor. Werner")>
    <DisplayName("Vorname")>
    Property FirstName() As String

    ''' <summary>
    ''' Feld: kslk_bem. 
    ''' Text max. 500 / xcxcxc...  .
    ''' </summary>
    ''' <value></value>
    ''' <returns>xcxcxc...  .</returns>
    ''' <remarks></remarks>
    <Description("Feld: kksl_bem. xcxcxc...")>
    <DisplayName("Bemerkung")>
    Property Comment() As String

    ''' <summary>
    ''' Feld: kslk_email. 
    ''' Text max. 255 / xxx@mail.ch. 
    ''' </summary>
    ''' <value></value>
    ''' <returns>xxx@mail.ch</returns>
    ''' <remarks></remarks>
    <Description("Feld: kksl_email. xxx@mail.ch")>
    <DisplayName("Email")>
    Property EMail() As String

    ''' <summary>
    ''' Returns the corresponding application object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Application As Application

End Interface
