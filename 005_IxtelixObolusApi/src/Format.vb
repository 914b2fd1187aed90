' Exposes one formatting record of a design node (borders, back and font colors, font style, size
' and typeface) as typed properties over a data row held by the DataRowObject base. Plain
' properties pass straight to GetRowValue and SetRowValue by column name. Colors are stored as
' palette indices. BackColor and FontColor turn an index into an OLE color number through
' GetOleColor and then into a Color, and go back through GetExcelColorIndex on set. Bold, Italic,
' Underline and FontType fall back to GetDefaultValue, which picks a global format by the owning
' node's orientation and type and reads it through the descriptors cached in prps and prps2.
Imports Ixtelix.Common.UI.Win
Imports Ixtelix.Data
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports Ixtelix.Obolus.Dal

''' <summary>
''' Registered for COM with a fixed GUID and no generated class interface, so COM clients reach the
''' object through IFormat. Of the members declared here, only Bold names an IFormat member in an
''' Implements clause.
''' </summary>
<Guid("5B41E9C6-6603-4B61-B67C-6234A9031F07")>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IFormat))>
Public Class Format
    Inherits DataRowObject(Of DesignNode)
    Implements IFormat

    ''' <summary>
    ''' Descriptors of GlobalFormatActive, fetched once per instance. GetDefaultValue looks up the
    ''' requested name here first and returns Nothing outright if this type has no such property,
    ''' without consulting prps2.
    ''' </summary>
    Private prps As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(GlobalFormatActive))
    ''' <summary>
    ''' Descriptors of GlobalFormatColorMinus, used only for the fallback read from
    ''' GlobalBABFormats.Default when no orientation-specific value was found.
    ''' </summary>
    Private prps2 As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(GlobalFormatColorMinus))

    ''' <summary>
    ''' Parameterless constructor for COM creation; it passes no row or parent to the base class.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Used inside the assembly to wrap a stored row together with its owning design node; the
    ''' global format lookups in GetDefaultValue all go through MyBase.Manager.
    ''' </summary>
    Friend Sub New(ByVal dataRow As DataRow, ByVal parent As Ixtelix.Obolus.Api.DesignNode)
        MyBase.New(dataRow, parent)
    End Sub

    ''' <summary>
    ''' Each border side is stored as a BorderLineTypes value in a column of the same name, with no
    ''' default or validation applied on read or write.
    ''' </summary>
    Public Property BorderLeft As BorderLineTypes
        Get
            Return MyBase.GetRowValue(Of BorderLineTypes)("BorderLeft")
        End Get
        Set(value As BorderLineTypes)
            MyBase.SetRowValue(Of BorderLineTypes)("BorderLeft", value)
        End Set
    End Property

    Public Property BorderRight As BorderLineTypes
        Get
            Return MyBase.GetRowValue(Of BorderLineTypes)("BorderRight")
        End Get
        Set(value As BorderLineTypes)
            MyBase.SetRowValue(Of BorderLineTypes)("BorderRight", value)
        End Set
    End Property

    Public Property BorderTop As BorderLineTypes
        Get
            Return MyBase.GetRowValue(Of BorderLineTypes)("BorderTop")
        End Get
        Set(value As BorderLineTypes)
            MyBase.SetRowValue(Of BorderLineTypes)("BorderTop", value)
        End Set
    End Property

    Public Property BorderBottom As BorderLineTypes
        Get
            Return MyBase.GetRowValue(Of BorderLineTypes)("BorderBottom")
        End Get
        Set(value As BorderLineTypes)
            MyBase.SetRowValue(Of BorderLineTypes)("BorderBottom", value)
        End Set
    End Property

    ''' <summary>
    ''' Raw palette index behind BackColor. Any value can be written here, but an index outside 0 to
    ''' 56 makes the BackColor getter throw.
    ''' </summary>
    Public Property BackColorId As Integer
        Get
            Return MyBase.GetRowValue(Of Integer)("BackColorId")
        End Get
        Set(value As Integer)
            MyBase.SetRowValue(Of Integer)("BackColorId", value)
        End Set
    End Property

    Public Property BackColor As Drawing.Color
        Get
            ' Index to OLE number to Color. For example, index 3 gives OLE 255 via GetOleColor,
            ' which the helper then converts. Indices 0 and 1 both give OLE 0, so they read back
            ' as the same Color.
            Return ColorsConvertHelper.GetColorFromOleColor(GetOleColor(BackColorId))
        End Get
        Set(value As Drawing.Color)
            ' Only colors whose OLE number appears in GetExcelColorIndex can be stored; any other
            ' color throws InvalidOperationException before BackColorId is touched. A color read
            ' from index 0 is stored back as index 1, since OLE 0 maps to 1.
            BackColorId = GetExcelColorIndex(ColorsConvertHelper.GetOleColorFromColor(value))
        End Set
    End Property

    ''' <summary>
    ''' Raw palette index behind FontColor, under the same 0 to 56 range rule as BackColorId.
    ''' </summary>
    Public Property FontColorId As Integer
        Get
            Return MyBase.GetRowValue(Of Integer)("FontColorId")
        End Get
        Set(value As Integer)
            MyBase.SetRowValue(Of Integer)("FontColorId", value)
        End Set
    End Property

    Public Property FontColor As Drawing.Color
        Get
            ' Same round trip as BackColor, applied to FontColorId.
            Return ColorsConvertHelper.GetColorFromOleColor(GetOleColor(FontColorId))
        End Get
        Set(value As Drawing.Color)
            ' Setting a color outside the palette throws here too, leaving FontColorId unchanged.
            FontColorId = GetExcelColorIndex(ColorsConvertHelper.GetOleColorFromColor(value))
        End Set
    End Property

    Public Property Bold As Boolean Implements IFormat.Bold
        Get
            ' A stored False cannot be told apart from an unset column, so False falls through to
            ' the global default and only a stored True overrides it. Setting Bold to False
            ' therefore reads back True whenever the applicable default is True.
            Dim isBold As Boolean = MyBase.GetRowValue(Of Boolean)("Bold")
            If isBold = False Then
                ' CBool of Nothing is False, so when no global format supplies a value the result
                ' is False.
                Return CBool(GetDefaultValue("Bold"))
            Else
                Return isBold
            End If
        End Get
        Set(value As Boolean)
            ' Written as the Integer produced by Application.ConvertBoolean, while the getter
            ' reads the same column as Boolean.
            MyBase.SetRowValue(Of Integer)("Bold", Application.ConvertBoolean(value))
        End Set
    End Property

    Public Property Italic As Boolean
        Get
            ' Same rule as Bold: only True is taken from the row, and False defers to
            ' GetDefaultValue.
            Dim isItalic As Boolean = MyBase.GetRowValue(Of Boolean)("Italic")
            If isItalic = False Then
                Return CBool(GetDefaultValue("Italic"))
            Else
                Return isItalic
            End If
        End Get
        Set(value As Boolean)
            MyBase.SetRowValue(Of Integer)("Italic", Application.ConvertBoolean(value))
        End Set
    End Property

    Public Property Underline As Boolean
        Get
            ' Same rule as Bold: a stored False defers to the global Underline default.
            Dim isUnderline As Boolean = MyBase.GetRowValue(Of Boolean)("Underline")
            If isUnderline = False Then
                Return CBool(GetDefaultValue("Underline"))
            Else
                Return isUnderline
            End If
        End Get
        Set(value As Boolean)
            MyBase.SetRowValue(Of Integer)("Underline", Application.ConvertBoolean(value))
        End Set
    End Property

    Public Property FontSize As Integer
        Get
            Dim fSize As Integer = MyBase.GetRowValue(Of Integer)("FontSize")

            ' A stored 0 is treated as unset and replaced by a fixed size of 10. Unlike the style
            ' flags, no global default is consulted.
            If fSize = 0 Then
                Return 10
            Else
                Return fSize
            End If
        End Get
        Set(value As Integer)
            ' Storing 0 is accepted but reads back as 10.
            MyBase.SetRowValue(Of Integer)("FontSize", value)
        End Set
    End Property

    Public Property FontType As String
        Get
            Dim fType As String = MyBase.GetRowValue(Of String)("FontType", "")

            ' Names shorter than two characters, including an empty one, are treated as unset and
            ' replaced by the global default. CStr of Nothing is Nothing, so the result can be
            ' Nothing when no global format supplies a FontType.
            If fType.Length < 2 Then
                Return CStr(GetDefaultValue("FontType"))
            Else
                Return fType
            End If
        End Get
        Set(value As String)
            MyBase.SetRowValue(Of String)("FontType", value)
        End Set
    End Property

    ''' <summary>
    ''' No reference data is handled for a format, so the delete and save steps report success at
    ''' once.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns False to the base class's validation hook; no checks on the row are made here.
    ''' </summary>
    Protected Overrides Function Validating() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Resolves the global default for a property name in two stages: first an active orientation-
    ''' and type-specific format, then GlobalBABFormats.Default. The name is matched
    ''' case-insensitively, as the True argument to Find requests.
    ''' </summary>
    Private Function GetDefaultValue(ByVal propertyName As String) As Object
        Dim dFormat As PropertyDescriptor
        Dim dValue As Object = Nothing

        dFormat = prps.Find(propertyName, True)

        ' If GlobalFormatActive has no property of this name, Nothing is returned and the Default
        ' stage is skipped too.
        If Not dFormat Is Nothing Then
            ' Vertical nodes read the Horiz formats and horizontal nodes read the Vert formats.
            ' Each format is used only while its Active flag is set; an inactive one leaves dValue
            ' Nothing for the fallback.
            If MyBase.Manager.Orientation = Orientation.Vertical Then
                Select Case MyBase.Manager.Type
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Account
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.HorizAccount.Active Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.HorizAccount)
                        End If
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Distribution
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.HorizAllocation.Active Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.HorizAllocation)
                        End If
                    ' For empty lines the value is read from EmptyLineBackColorID, gated by
                    ' EmptyLineActive rather than by an Active flag on the read object itself.
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Empty
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.EmptyLineActive Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.EmptyLineBackColorID)
                        End If
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Group
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.HorizGroup.Active Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.HorizGroup)
                        End If
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Manual
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.HorizManualLine.Active Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.HorizManualLine)
                        End If
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Total
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.HorizTotal.Active Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.HorizTotal)
                        End If
                End Select
            ElseIf MyBase.Manager.Orientation = Orientation.Horizontal Then
                ' The horizontal branch has no Distribution or Manual case, so those node types go
                ' straight to the Default stage, as does any type not listed in either branch.
                Select Case MyBase.Manager.Type
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Account
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.VertAccount.Active Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.VertAccount)
                        End If
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Empty
                        ' Empty columns mirror empty lines: EmptyColumnActive gates the read from
                        ' EmptyColumnBackColorID.
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.EmptyColumnActive Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.EmptyColumnBackColorID)
                        End If
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Group
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.VertGroup.Active Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.VertGroup)
                        End If
                    Case Ixtelix.Obolus.Api.DesignNodeTypes.Total
                        If MyBase.Manager.Design.Manager.GlobalBABFormats.VertTotal.Active Then
                            dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.VertTotal)
                        End If
                End Select
            Else
                ' A node whose orientation is neither value stops here with an exception instead
                ' of falling back to Default.
                Throw New System.InvalidOperationException("Orientation is missing!")
            End If

            ' Also reached when the chosen format is active but its property returns Nothing. For
            ' example, a vertical Group node with HorizGroup inactive asking for Bold gets the
            ' Bold value read from Default through the GlobalFormatColorMinus descriptor.
            If dValue Is Nothing Then
                dFormat = prps2.Find(propertyName, True)

                ' If GlobalFormatColorMinus lacks the name, the result stays Nothing.
                If Not dFormat Is Nothing Then
                    dValue = dFormat.GetValue(MyBase.Manager.Design.Manager.GlobalBABFormats.Default)
                End If
            End If
        End If

        Return dValue
    End Function

    ''' <summary>
    ''' Maps one color index numbering onto 1 to 40. The listed inputs go to distinct results,
    ''' except that 2 and -4142 both give 40, while -4105, 1 and any unlisted input give 1. For
    ''' example, 53 becomes 2 and 38 becomes 33.
    ''' </summary>
    Private Shared Function ConvertToColorNumber(ByVal colorIndex As Integer) As Integer

        Select Case colorIndex
            '**************************************************
            'Obsolete
            '**************************************************
            Case -4142 'clrNone
                Return 40
            Case -4105 'clrAutomatic
                Return 1

                '**** Standard **** Start # 1
            Case 1
                Return 1
            Case 53
                Return 2
            Case 52
                Return 3
            Case 51
                Return 4
            Case 49
                Return 5
            Case 11
                Return 6
            Case 55
                Return 7
            Case 56
                Return 8
            Case 9
                Return 9
            Case 46
                Return 10
            Case 12
                Return 11
            Case 10
                Return 12
            Case 14
                Return 13
            Case 5
                Return 14
            Case 47
                Return 15
            Case 16
                Return 16
            Case 3
                Return 17
            Case 45
                Return 18
            Case 43
                Return 19
            Case 50
                Return 20
            Case 42
                Return 21
            Case 41
                Return 22
            Case 13
                Return 23
            Case 48
                Return 24
            Case 7
                Return 25
            Case 44
                Return 26
            Case 6
                Return 27
            Case 4
                Return 28
            Case 8
                Return 29
            Case 33
                Return 30
            Case 54
                Return 31
            Case 15
                Return 32

                '**** Master **** Start # 17
            Case 38
                Return 33
            Case 40
                Return 34
            Case 36
                Return 35
            Case 35
                Return 36
            Case 34
                Return 37
            Case 37
                Return 38
            Case 39
                Return 39
            Case 2
                Return 40
            Case Else
                Return 1
        End Select

    End Function

    ''' <summary>
    ''' Turns a palette index from 0 to 56 into an OLE color number. Indices 0 and 1 share the value
    ''' 0, and any other index throws InvalidOperationException, which propagates out of the
    ''' BackColor and FontColor getters.
    ''' </summary>
    Private Shared Function GetOleColor(ByVal excelColorIndex As Integer) As Integer
        Select Case excelColorIndex
            Case 0
                Return 0 'no Color, is not supported in Excel, but we use it in Obolus. Index 0 should be a automatic color (for font = black / for background = nothing)
            Case 1 'Black
                Return 0
            Case 2 'White
                Return 16777215
            Case 3 'Red
                Return 255
            Case 4 'Bright Green
                Return 65280
            Case 5 'Blue
                Return 16711680
            Case 6 'Yellow
                Return 65535
            Case 7 'Pink
                Return 16711935
            Case 8 'Turquoise
                Return 16776960
            Case 9 'Dark Red
                Return 128
            Case 10  'Green
                Return 32768
            Case 11 'Dark Blue
                Return 8388608
            Case 12 'Dark Yellow
                Return 32896
            Case 13 'Violett
                Return 8388736
            Case 14 'Teal
                Return 8421376
            Case 15 '25% Grey
                Return 12632256
            Case 16 '50% Grey
                Return 8421504
            Case 17 '40% BlueGreyColor
                ' Indices 17 to 32 are built from RGB components through ColorTranslator.ToOle on
                ' every call rather than listed as literals. GetExcelColorIndex repeats the same
                ' expressions, so both directions compare identical numbers.
                Return ColorTranslator.ToOle(Color.FromArgb(153, 153, 255))
            Case 18 '40 Brown
                Return ColorTranslator.ToOle(Color.FromArgb(153, 51, 102))
            Case 19 '20% YellowColor
                Return ColorTranslator.ToOle(Color.FromArgb(255, 255, 204))
            Case 20 'IceBlue
                Return ColorTranslator.ToOle(Color.FromArgb(204, 255, 255))
            Case 21 '80% Purple
                Return ColorTranslator.ToOle(Color.FromArgb(102, 0, 102))
            Case 22 '60% Pink
                Return ColorTranslator.ToOle(Color.FromArgb(255, 128, 128))
            Case 23 '80% Blue
                Return ColorTranslator.ToOle(Color.FromArgb(0, 102, 204))
            Case 24 '20% Blue 
                Return ColorTranslator.ToOle(Color.FromArgb(204, 204, 255))
            Case 25 '60% DarkBlue
                Return ColorTranslator.ToOle(Color.FromArgb(0, 0, 128))
            Case 26 '60% Violet
                Return ColorTranslator.ToOle(Color.FromArgb(255, 0, 255))
            Case 27 '40% Yellow
                Return ColorTranslator.ToOle(Color.FromArgb(255, 255, 0))
            Case 28 '20% Turquoise 
                Return ColorTranslator.ToOle(Color.FromArgb(0, 255, 255))
            Case 29 '60% Violet
                Return ColorTranslator.ToOle(Color.FromArgb(128, 0, 128))
            Case 30 'Dark Red 1
                Return ColorTranslator.ToOle(Color.FromArgb(128, 0, 0))
            Case 31 '60% Turquoise
                Return ColorTranslator.ToOle(Color.FromArgb(0, 128, 128))
            Case 32 '60% Blue
                Return ColorTranslator.ToOle(Color.FromArgb(0, 0, 255))

                'Master Colors
            Case 33 '40% Light BlueColor
                ' From here on, the values are literal OLE numbers again, and each one is matched
                ' by a literal case in GetExcelColorIndex.
                Return 16763904
            Case 34 '60% LightYellow
                Return 16777164
            Case 35 '60% Purple
                Return 13434828
            Case 36 '40% Red
                Return 10092543
            Case 37 '40% Orange
                Return 16764057
            Case 38 '60% Blue
                Return 13408767
            Case 39 '60% LightBlue
                Return 16751052
            Case 40 '60% Red
                Return 10079487
            Case 41 '60% Orange
                Return 16737843
            Case 42 '40% Purple
                Return 13421619
            Case 43 '40% LightGreen
                Return 52377
            Case 44 '40% LightYellow
                Return 52479
            Case 45 '40% Blue
                Return 39423
            Case 46 '40% LightBlue
                Return 26367
            Case 47 '40% Fuchsia
                Return 10053222
            Case 48 '25% Blue
                Return 10066329
            Case 49 '25% Green
                Return 6697728
            Case 50 '60% LightGreen
                Return 6723891
            Case 51 '25% Olive Green
                Return 13056
            Case 52 '40% Olive Green
                Return 13107
            Case 53 '60% Olive Green
                Return 13209
            Case 54 '40% LigtGreen
                Return 6697881
            Case 55 '60% PurpleColor
                Return 10040115
            Case 56 '80% Grey
                Return 3355443
            Case Else
                Throw New InvalidOperationException("Cannot find ole from excel color index. (Class: Ixtelix.Obolus.Api.Format, Method: GetOleColor, Line 485)")
        End Select
    End Function

    ''' <summary>
    ''' Reverse of GetOleColor. Case values are tested in order and the first match wins, so an OLE
    ''' number produced by more than one index comes back as the index of its first listed case; OLE
    ''' 0, shared by indices 0 and 1, returns 1. Unlisted numbers throw, so only palette colors can
    ''' be stored.
    ''' </summary>
    Private Shared Function GetExcelColorIndex(ByVal oleColor As Long) As Integer
        Select Case oleColor
            ' Index 0 is never returned, so a color written through BackColor or FontColor always
            ' lands on an index from 1 to 56.
            Case 0
                Return 1
            Case 13209
                Return 53
            Case 13107
                Return 52
            Case 13056
                Return 51
            Case 6697728
                Return 49
            Case 8388608
                Return 11
            Case 10040115
                Return 55
            Case 3355443
                Return 56
            Case 128
                Return 9
            Case 26367
                Return 46
            Case 32896
                Return 12
            Case 32768
                Return 10
            Case 8421376
                Return 14
            Case 16711680
                Return 5
            Case 10053222
                Return 47
            Case 8421504
                Return 16
            Case 255
                Return 3
            Case 39423
                Return 45
            Case 52377
                Return 43
            Case 6723891
                Return 50
            Case 13421619
                Return 42
            Case 16737843
                Return 41
            Case 8388736
                Return 13
            Case 10066329
                Return 48
            Case 16711935
                Return 7
            Case 52479
                Return 44
            Case 65535
                Return 6
            Case 65280
                Return 4
            Case 16776960
                Return 8
            Case 16763904
                Return 33
            Case 6697881
                Return 54
            Case 12632256
                Return 15
            Case 13408767
                Return 38
            Case 10079487
                Return 40
            Case 10092543
                Return 36
            Case 13434828
                Return 35
            Case 16777164
                Return 34
            Case 16764057
                Return 37
            Case 16751052
                Return 39
            Case 16777215
                Return 2
            ' These cases are computed at run time and are checked only after every literal case
            ' above has failed to match.
            Case ColorTranslator.ToOle(Color.FromArgb(153, 153, 255))
                Return 17
            Case ColorTranslator.ToOle(Color.FromArgb(153, 51, 102))
                Return 18
            Case ColorTranslator.ToOle(Color.FromArgb(255, 255, 204))
                Return 19
            Case ColorTranslator.ToOle(Color.FromArgb(204, 255, 255))
                Return 20
            Case ColorTranslator.ToOle(Color.FromArgb(102, 0, 102))
                Return 21
            Case ColorTranslator.ToOle(Color.FromArgb(255, 128, 128))
                Return 22
            Case ColorTranslator.ToOle(Color.FromArgb(0, 102, 204))
                Return 23
            Case ColorTranslator.ToOle(Color.FromArgb(204, 204, 255))
                Return 24
            Case ColorTranslator.ToOle(Color.FromArgb(0, 0, 128))
                Return 25
            Case ColorTranslator.ToOle(Color.FromArgb(255, 0, 255))
                Return 26
            Case ColorTranslator.ToOle(Color.FromArgb(255, 255, 0))
                Return 27
            Case ColorTranslator.ToOle(Color.FromArgb(0, 255, 255))
                Return 28
            Case ColorTranslator.ToOle(Color.FromArgb(128, 0, 128))
                Return 29
            Case ColorTranslator.ToOle(Color.FromArgb(128, 0, 0))
                Return 30
            Case ColorTranslator.ToOle(Color.FromArgb(0, 128, 128))
                Return 31
            Case ColorTranslator.ToOle(Color.FromArgb(0, 0, 255))
                Return 32
            ' Reached by any color outside the palette, including one whose value is close to a
            ' palette color but not exact, since matching is by exact number.
            Case Else
                Throw New InvalidOperationException("Cannot find excel color index from ole number. (Class: Ixtelix.Obolus.Api.Format, Method: GetExcelColorIndex, Line 605)")
        End Select
    End Function

End Class
