' Stand-in for the maker's Ixtelix.Data.DataTableObject.ValidateValue: checks a value against an entity member's metadata (its MaxLength).
Namespace Ixtelix.Data

    Partial Public MustInherit Class DataTableObject(Of T As {DataRowObject, New})

        ''' <summary>
        ''' True when the value fits the member of the entity, that is when its text is no longer
        ''' than the member's EntityMemberMetadata MaxLength (0 means no limit). With
        ''' throwOnError a value that does not fit throws an ArgumentException instead.
        ''' </summary>
        Public Function ValidateValue(propertyName As String, value As Object, throwOnError As Boolean) As Boolean
            Dim member = GetType(T).GetProperty(propertyName)
            If member Is Nothing Then Throw New ArgumentException(String.Format("{0} hat keine Eigenschaft {1}.", GetType(T).Name, propertyName), NameOf(propertyName))
            Dim meta = CType(Attribute.GetCustomAttribute(member, GetType(EntityMemberMetadataAttribute)), EntityMemberMetadataAttribute)
            Dim fits As Boolean = meta Is Nothing OrElse meta.MaxLength <= 0 OrElse value Is Nothing OrElse CStr(value).Length <= meta.MaxLength
            If Not fits AndAlso throwOnError Then
                Throw New ArgumentException(String.Format("{0} ist länger als {1} Zeichen.", propertyName, meta.MaxLength), NameOf(value))
            End If
            Return fits
        End Function

    End Class

End Namespace
