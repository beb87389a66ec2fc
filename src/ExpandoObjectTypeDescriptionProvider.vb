Imports System.ComponentModel

''' <summary>
''' Registered by SageDatabase.Init for System.Dynamic.ExpandoObject, so that a property grid shows
''' each member of an ExpandoObject as a read-only property named after it.
''' </summary>
Public Class ExpandoObjectTypeDescriptionProvider
    Inherits TypeDescriptionProvider

    ''' <summary>
    ''' The base provider is the one already registered for ExpandoObject. Anything not overridden
    ''' here therefore falls back to the standard description.
    ''' </summary>
    Public Sub New()
        MyBase.New(TypeDescriptor.GetProvider(GetType(System.Dynamic.ExpandoObject)))
    End Sub

    Public Overrides Function GetTypeDescriptor(ByVal objectType As Type, ByVal instance As Object) As ICustomTypeDescriptor
        ' When the instance is Nothing or not a dictionary, as in a type-only query, the
        ' descriptor gets Nothing and returns its parent's properties.
        Return New ExpandoObjectTypeDescriptor(MyBase.GetTypeDescriptor(objectType, instance), TryCast(instance, IDictionary(Of String, Object)))
    End Function

    Private Class ExpandoObjectTypeDescriptor
        Inherits CustomTypeDescriptor

        Private ReadOnly _Members As IDictionary(Of String, Object)

        Public Sub New(ByVal parent As ICustomTypeDescriptor, ByVal Members As IDictionary(Of String, Object))
            MyBase.New(parent)
            _Members = Members
        End Sub

        Public Overrides Function GetProperties() As PropertyDescriptorCollection
            Return GetProperties(Nothing)
        End Function

        ''' <summary>
        ''' The list is rebuilt on every call from the members present at that moment, so members
        ''' added since an earlier call appear. The attributes filter is used only in the fallback.
        ''' </summary>
        Public Overrides Function GetProperties(ByVal attributes As Attribute()) As PropertyDescriptorCollection
            If _Members Is Nothing Then Return MyBase.GetProperties(attributes)
            Dim Properties As New List(Of PropertyDescriptor)
            For Each Member In _Members
                ' A member holding Nothing has no value to take a type from, so it is typed
                ' Object. A member Total = 12.5, for example, gives a Double property.
                Properties.Add(New ExpandoPropertyDescriptor(Member.Key, If(Member.Value Is Nothing, GetType(Object), Member.Value.GetType)))
            Next
            Return New PropertyDescriptorCollection(Properties.ToArray)
        End Function
    End Class

    Private Class ExpandoPropertyDescriptor
        Inherits PropertyDescriptor

        Private ReadOnly _Type As Type

        Public Sub New(ByVal Name As String, ByVal Type As Type)
            MyBase.New(Name, Nothing)
            _Type = Type
        End Sub

        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Return GetType(System.Dynamic.ExpandoObject)
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return _Type
            End Get
        End Property

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Dim Value As Object = Nothing
            ' A member removed since the descriptors were built leaves Value as Nothing instead of
            ' throwing.
            CType(component, IDictionary(Of String, Object)).TryGetValue(Name, Value)
            Return Value
        End Function

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return False
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            ' Writes are refused, in line with IsReadOnly returning True.
            Throw New NotSupportedException()
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class

End Class
