' Represents one row of table ext_tfo (data table TotalFormulas), which holds the formula text and
' a characteristic-value flag for one total node of a design, keyed by DesignId and TotalId.
' Design and TotalNode are not stored; they are resolved again on every access through the
' Manager's node and design lists. Equality compares the two ids, ordering compares the resolved
' design and node, and the hash code mixes the resolved design id with TotalId. Filtering for this
' table runs on the server.
Imports Ixtelix.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices
Imports Ixtelix.Obolus.Dal

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(ITotalFormula))>
<Guid("A5B69108-C5AF-445B-ABC0-CDD8375325B6")>
<ComponentModel.DisplayName("Totalformel")>
<ComponentModel.Description("Tabelle: ext_tfo")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="ext_tfo", DataTableName:="TotalFormulas", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=True)>
Public Class TotalFormula
        Inherits Ixtelix.Data.DataRowObject(Of Application)
        Implements IComparable(Of TotalFormula)
        Implements ITotalFormula


    Public ReadOnly Property Design As Design
        Get
            Try
                If TotalNode Is Nothing Then Return Nothing
                ' TotalNode is looked up within the design of DesignId; should its design have
                ' another id, the design is looked up by DesignId. When TotalId does not resolve
                ' there, the result is Nothing even if DesignId is set.
                If TotalNode.Design.Id <> DesignId Then Return TotalNode.Design.Manager.Designs.ItemById(DesignId)
                Return TotalNode.Design
            Catch ex As Exception
                ' Throw without an argument passes the original exception on with its stack trace
                ' intact.
                Throw
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Scans all of Manager.DesignNodes linearly on each read. A single Design read scans up to
    ''' three times, and Compare and GetHashCode add more scans.
    ''' </summary>
    Public ReadOnly Property TotalNode As DesignNode
        Get
            ' Looked up again on every access, within the row's own design, and Nothing when
            ' that design has no node with this TotalId.
            Return Manager.DesignNodes.FirstOrDefault(Function(itm) itm.Id = TotalId AndAlso itm.DesignId = DesignId)
        End Get
    End Property

    ''' <summary>
    ''' These three hooks do nothing and report success, so saving and deleting handle no related
    ''' data and this validation hook never rejects.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function Validating() As Boolean
        Return True
    End Function

#Region "Equals / Comparer"
    ''' <summary>
    ''' Determines whether the specified object is equal to the current object.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Only objects of exactly the same runtime type can be equal, and then DesignId and
        ' TotalId must match. Formula, Key and the flag are ignored, so two rows for the same
        ' total with different formulas are equal.
        If obj Is Nothing OrElse Not Me.GetType().Equals(obj.GetType()) Then
            Return False
        Else
            Dim item As TotalFormula = DirectCast(obj, TotalFormula)
            If Me.DesignId <> item.DesignId Then Return False
            Return Me.TotalId = item.TotalId
        End If
    End Function

    ''' <summary>
    ''' Returns False whenever b is Nothing, including when a is Nothing too. It also returns False
    ''' when a is Nothing or the runtime types differ; otherwise it uses the instance Equals.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal a As Object, ByVal b As Object) As Boolean
        If b Is Nothing OrElse Not (a IsNot Nothing AndAlso a.GetType().Equals(b.GetType())) Then Return False
        Dim objA As TotalFormula = DirectCast(a, TotalFormula)
        Dim objB As TotalFormula = DirectCast(b, TotalFormula)
        Return objA.Equals(objB)
    End Function

    ''' <summary>
    ''' Returns a hash code for this instance.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Dim s As String = ""
        ' The hash depends on lookups. DesignId 5 and TotalId "tot4" with a resolving node give
        ' "00005TOT4", but if the node cannot be found the string stays empty. The result can
        ' therefore change when nodes or designs are added to or removed from the Manager.
        If Me.Design IsNot Nothing Then s &= Me.Design.Id.ToString("00000")
        If Me.TotalNode IsNot Nothing Then s &= Me.TotalId
        Return s.ToUpperInvariant.GetHashCode()
    End Function

    Public Shared Function Compare(ByVal a As TotalFormula, ByVal b As TotalFormula) As Integer
        ' Nothing sorts before any instance, and two Nothings compare as equal. Otherwise the
        ' order is by resolved Design, then by resolved TotalNode, through their own Compare
        ' methods, not by the stored ids.
        If a Is Nothing Then
            If b Is Nothing Then Return 0 Else Return -1
        ElseIf b Is Nothing Then
            Return 1
        End If

        Dim res As Integer = Design.Compare(a.Design, b.Design)
        If res <> 0 Then Return res
        Return DesignNode.Compare(a.TotalNode, b.TotalNode)
    End Function

    ''' <summary>
    ''' When the left operand is Nothing, = returns True only when the right operand is Nothing
    ''' too, and &lt;&gt; returns the opposite.
    ''' </summary>
    Public Shared Operator =(ByVal objA As TotalFormula, ByVal objB As TotalFormula) As Boolean
        If objA Is Nothing Then
            Return objB Is Nothing
        End If
        ' objA is not Nothing here, and instance Equals returns False for a Nothing objB.
        Return objA.Equals(objB)
    End Operator

    Public Shared Operator <>(ByVal objA As TotalFormula, ByVal objB As TotalFormula) As Boolean
        If objA Is Nothing Then
            Return objB IsNot Nothing
        End If
        Return Not objA.Equals(objB)
    End Operator

    ''' <summary>
    ''' Delegates to Compare, so when other is Nothing this instance sorts after it and the result
    ''' is 1.
    ''' </summary>
    Public Shadows Function CompareTo(other As TotalFormula) As Integer Implements IComparable(Of TotalFormula).CompareTo
        Return Compare(Me, other)
    End Function

#End Region

        <ComponentModel.DisplayName("Key")>
        <ComponentModel.Description("Feld: etfo_key. 1_17_1_5_tot4")>
        <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
        <EntityMemberMetadata(FieldName:="etfo_key", Usage:=Usage.None, MaxLength:=50)>
        <Editable(True)>
        <Browsable(True)>
        Public ReadOnly Property Key As String Implements ITotalFormula.Key
            Get
                ' Read-only; returns an empty string when the row has no key.
                Return GetRowValue(Of String)("Key", "")
            End Get
        End Property


        ''' <summary>
        ''' Although it is labelled Design and mapped to etfo_tit, this is the numeric design id and
        ''' one half of the primary key. Changing it changes which node TotalNode and Design
        ''' resolve.
        ''' </summary>
        <DisplayName("Design")>
        <ComponentModel.Description("Feld: etfo_tit. 5")>
        <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
        <EntityMemberMetadata(FieldName:="etfo_tit", Usage:=Usage.None, IsPrimaryKey:=True, IsUnique:=True)>
        <Editable(True)>
        <Browsable(True)>
        Public Property DesignId As Integer Implements ITotalFormula.DesignId
            Get
                Return GetRowValue(Of Integer)("DesignId", 0)
            End Get
            Set(value As Integer)
                SetRowValue(Of Integer)("DesignId", value)
            End Set
        End Property

    ''' <summary>
    ''' The other half of the key, limited to 20 characters by the metadata. InsertItem in
    ''' TotalFormulas overwrites it with the owning total's id.
    ''' </summary>
    <DisplayName("Konto")>
    <ComponentModel.Description("Feld: etfo_kto. tot4")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="etfo_kto", Usage:=Usage.None, MaxLength:=20, IsPrimaryKey:=True, IsUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public Property TotalId As String Implements ITotalFormula.TotalId
        Get
            Return GetRowValue(Of String)("TotalId", "")
        End Get
        Set(value As String)
            SetRowValue(Of String)("TotalId", value)
        End Set
    End Property


    ''' <summary>
    ''' Holds the whole formula text, up to 2000 characters per the metadata; it is empty when
    ''' unset.
    ''' </summary>
    <DisplayName("Formel")>
    <ComponentModel.Description("Feld: etfo_formula. Gesamte Formel")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="etfo_formula", Usage:=Usage.None, MaxLength:=2000)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Formula As String Implements ITotalFormula.Formula
        Get
            Return GetRowValue(Of String)("Formula", "")
        End Get
        Set(value As String)
            SetRowValue(Of String)("Formula", value)
        End Set
    End Property

    <DisplayName("0 =Wertsummieren / 1 = Als Kennwert behandeln")>
    <ComponentModel.Description("Feld: etfo_flag")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="etfo_flag", Usage:=Usage.None)>
    <Editable(True)>
    <Browsable(True)>
    Public Property IsCharacteristicValue As Boolean Implements ITotalFormula.IsCharacteristicValue
        Get
            ' Stored as an integer column (0 to sum values, 1 to treat as a characteristic value,
            ' per the display name) and converted in both directions by
            ' Application.ConvertBoolean, reached through the obsolete Application property.
            Return Application.ConvertBoolean(GetRowValue(Of Integer)("IsCharacteristicValue", 0))
        End Get
        Set(value As Boolean)
            SetRowValue(Of Integer)("IsCharacteristicValue", Application.ConvertBoolean(value))
        End Set
    End Property

    ''' <summary>
    ''' Returns the same object as Manager; IsCharacteristicValue still uses it internally.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf & "Please use the ""Manager"" property from now on!")>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public ReadOnly Property Application As Application Implements ITotalFormula.Application
        Get
            Return Manager
        End Get
    End Property

    <Browsable(True)>
    <[ReadOnly](True)>
    Public ReadOnly Property Myself As TotalFormula Implements ITotalFormula.Myself
        Get
            Return Me
        End Get
    End Property

End Class
