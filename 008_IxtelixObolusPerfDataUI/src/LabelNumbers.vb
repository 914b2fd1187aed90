' Numbers of the labels in the "pfd" label file of product 21, by group (the first argument of
' GetLabel) and by label within a group. Where another call names a number outright, the member
' takes that number.

''' <summary>Label groups.</summary>
Friend Enum Labels
    LinkSelector = 6
    Accounts = 10
    Buttons = 11
End Enum

''' <summary>Group 6, account details.</summary>
Friend Enum LinkSelectorLabels
    DetailsGroupBox = 1
End Enum

''' <summary>Group 10, account columns and fields.</summary>
Friend Enum AccountsLabels
    Account = 1
    Name = 2
    Type = 3
    CostCenterLeader = 10
    AdditionalText = 14
    DBGrade = 15
End Enum

''' <summary>Group 10, account columns of the data type form.</summary>
Friend Enum AccountsView
    ID = 1
    Name = 2
    Type = 3
    SubType = 4
    CostCenter = 10
End Enum

''' <summary>Group 11, buttons.</summary>
Friend Enum ButtonLabels
    Insert = 1
    Edit = 2
    Delete = 3
    Cancel = 4
    Save = 5
End Enum

''' <summary>Group 11, buttons of the data type form.</summary>
Friend Enum LabelCmd
    Cancel = 4
    Save = 5
End Enum

''' <summary>Group 3, the performance-data type.</summary>
Friend Enum LabelDataType
    Text = 1
    Name = 3
    Description = 4
    Period = 5
    DownerLimit = 6
    UpperLimit = 7
    ChangePeriodInfo1 = 11
    ChangePeriodInfo2 = 12
    ChangePeriodInfo3 = 13
    ChangePeriodInfoCaption = 14
End Enum

''' <summary>Group 7, check boxes.</summary>
Friend Enum ChkBxFirstImp
    SetLimits = 1
End Enum
