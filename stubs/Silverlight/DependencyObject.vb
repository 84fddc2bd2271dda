' Stand-in for the Silverlight run time's dependency properties: one value per object and property,
' and the metadata's callback when a value changes.
Namespace System.Windows
    Public Class DependencyObject
        Private ReadOnly values As New Dictionary(Of DependencyProperty, Object)

        Public Function GetValue(ByVal dp As DependencyProperty) As Object
            Dim value As Object = Nothing
            If values.TryGetValue(dp, value) Then Return value
            Return If(dp.Metadata Is Nothing, Nothing, dp.Metadata.DefaultValue)
        End Function

        ''' <summary>
        ''' Any value is stored, whatever type the property was registered with; Silverlight rejects
        ''' a value of the wrong type.
        ''' </summary>
        Public Sub SetValue(ByVal dp As DependencyProperty, ByVal value As Object)
            Dim oldValue = GetValue(dp)
            values(dp) = value
            If dp.Metadata IsNot Nothing AndAlso dp.Metadata.PropertyChangedCallback IsNot Nothing AndAlso Not Equals(oldValue, value) Then
                dp.Metadata.PropertyChangedCallback.Invoke(Me, New DependencyPropertyChangedEventArgs(oldValue, value))
            End If
        End Sub
    End Class

    Public Class DependencyProperty
        Friend ReadOnly Metadata As PropertyMetadata

        Private Sub New(ByVal metadata As PropertyMetadata)
            Me.Metadata = metadata
        End Sub

        ''' <summary>
        ''' The name and both types are ignored here, so nothing ties the property to its owner or
        ''' checks its values' type.
        ''' </summary>
        Public Shared Function Register(ByVal name As String, ByVal propertyType As Type, ByVal ownerType As Type, ByVal typeMetadata As PropertyMetadata) As DependencyProperty
            Return New DependencyProperty(typeMetadata)
        End Function

        Public Shared Function RegisterAttached(ByVal name As String, ByVal propertyType As Type, ByVal ownerType As Type, ByVal defaultMetadata As PropertyMetadata) As DependencyProperty
            Return New DependencyProperty(defaultMetadata)
        End Function
    End Class

    Public Delegate Sub PropertyChangedCallback(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)

    Public Class PropertyMetadata
        Public Sub New(ByVal defaultValue As Object, ByVal propertyChangedCallback As PropertyChangedCallback)
            Me.DefaultValue = defaultValue
            Me.PropertyChangedCallback = propertyChangedCallback
        End Sub

        Public ReadOnly Property DefaultValue As Object
        Public ReadOnly Property PropertyChangedCallback As PropertyChangedCallback
    End Class

    Public Class DependencyPropertyChangedEventArgs
        Public Sub New(ByVal oldValue As Object, ByVal newValue As Object)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub

        Public ReadOnly Property OldValue As Object
        Public ReadOnly Property NewValue As Object
    End Class
End Namespace
