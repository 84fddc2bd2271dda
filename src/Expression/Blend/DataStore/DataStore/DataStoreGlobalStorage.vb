' Keeps weak references to each DataStore that registered and relays a property name to every one
' still alive. It also holds a Loading flag that DataStore sets around its XAML load.
Imports System.Collections.Generic

Namespace Expression.Blend.DataStore.DataStore

Public Class DataStoreGlobalStorage

    Shared Sub New()
        Singleton = New DataStoreGlobalStorage()
    End Sub

    Public Sub New()
        registrar = New List(Of WeakReference)()
    End Sub

    Public Property Loading() As Boolean

    Private registrar As List(Of WeakReference)
    Public Shared Singleton As DataStoreGlobalStorage

    Public Sub Register(ByVal store As DataStore)
        registrar.Add(New WeakReference(store))
    End Sub

    Public Sub OnPropertyChanged(ByVal [property] As String)
        ' Collected stores are skipped, but their references stay in the list.
        For Each reference As WeakReference In registrar
            Dim store As DataStore = CType(reference.Target, DataStore)
            If store Is Nothing Then
                Continue For
            End If
            store.FirePropertyChanged([property])
        Next
    End Sub

    Public ReadOnly Property AssignementAllowed() As Boolean
        Get
            ' While a second store loads with one already registered, this is False. While the
            ' first store loads with none registered, it is True.
            Return Not (Loading AndAlso registrar.Count > 0)
        End Get
    End Property
End Class

End Namespace
