''' <summary>
''' An expandable object converter that refuses conversion to and from String and passes every other
''' type to ExpandableObjectConverter. A property grid can therefore still expand the object's
''' members but offers no text form to display or edit.
''' </summary>
Public Class SerializableExpandableObjectConverter
    Inherits System.ComponentModel.ExpandableObjectConverter
    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
        If destinationType Is GetType(System.String) Then
            Return False
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        If sourceType Is GetType(System.String) Then
            Return False
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function
End Class
