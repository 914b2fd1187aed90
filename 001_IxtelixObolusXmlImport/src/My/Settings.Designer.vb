Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The dialogs' remembered paths and check boxes. All are user-scoped: the forms bind their
    ''' controls to them and call Save(). The log check boxes start off, so that an import runs
    ''' without a log file; both account check boxes start on.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastBookingPath() As String
            Get
                Return CType(Me("LastBookingPath"), String)
            End Get
            Set(value As String)
                Me("LastBookingPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LogFilePathBooking() As String
            Get
                Return CType(Me("LogFilePathBooking"), String)
            End Get
            Set(value As String)
                Me("LogFilePathBooking") = value
            End Set
        End Property

        ''' <summary>
        ''' The booking dialog's log file check box (CkLogFileBooking).
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property ChkImportBookings() As Boolean
            Get
                Return CType(Me("ChkImportBookings"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ChkImportBookings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastAccountPath() As String
            Get
                Return CType(Me("LastAccountPath"), String)
            End Get
            Set(value As String)
                Me("LastAccountPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastCostCenterPath() As String
            Get
                Return CType(Me("LastCostCenterPath"), String)
            End Get
            Set(value As String)
                Me("LastCostCenterPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LogFilePathAccCostC() As String
            Get
                Return CType(Me("LogFilePathAccCostC"), String)
            End Get
            Set(value As String)
                Me("LogFilePathAccCostC") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property ChkCreateLogfileAcc() As Boolean
            Get
                Return CType(Me("ChkCreateLogfileAcc"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ChkCreateLogfileAcc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ChkImportCostTypes() As Boolean
            Get
                Return CType(Me("ChkImportCostTypes"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ChkImportCostTypes") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ChkImportCostCenters() As Boolean
            Get
                Return CType(Me("ChkImportCostCenters"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ChkImportCostCenters") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property ChkUpdateAccNames() As Boolean
            Get
                Return CType(Me("ChkUpdateAccNames"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ChkUpdateAccNames") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.Ixtelix.Obolus.XmlImport.My.MySettings
            Get
                Return Global.Ixtelix.Obolus.XmlImport.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
