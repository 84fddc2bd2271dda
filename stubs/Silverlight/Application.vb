' Stand-in for the Silverlight run time's Application, Deployment and Dispatcher: the members this
' project calls, and the way the plug-in (here the host example) raises the application's events.
Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows.Threading

Namespace System.Windows
    Public Class Application
        Public Shared Property Current As Application

        Public Sub New()
            Current = Me
        End Sub

        Public Property RootVisual As FrameworkElement
        Public Property IsRunningOutOfBrowser As Boolean
        Public ReadOnly Property Resources As New Dictionary(Of Object, Object)

        Public Event Startup(ByVal sender As Object, ByVal e As StartupEventArgs)
        Public Event [Exit](ByVal sender As Object, ByVal e As EventArgs)
        Public Event UnhandledException(ByVal sender As Object, ByVal e As ApplicationUnhandledExceptionEventArgs)

        Public Sub RaiseStartup()
            RaiseEvent Startup(Me, New StartupEventArgs())
        End Sub

        Public Sub RaiseExit()
            RaiseEvent [Exit](Me, EventArgs.Empty)
        End Sub

        Public Sub RaiseUnhandledException(ByVal exception As Exception)
            RaiseEvent UnhandledException(Me, New ApplicationUnhandledExceptionEventArgs(exception))
        End Sub

        ''' <summary>
        ''' The embedded resource that "/Assembly;component/path" names, else Nothing.
        ''' </summary>
        Public Shared Function GetResourceStream(ByVal uriResource As Uri) As Stream
            Dim parts = uriResource.OriginalString.TrimStart("/"c).Split(New String() {";component/"}, 2, StringSplitOptions.None)
            Dim owner = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(Function(a) a.GetName().Name = parts(0))
            If owner Is Nothing OrElse parts.Length < 2 Then Return Nothing
            Return owner.GetManifestResourceStream(parts(1))
        End Function

        ''' <summary>
        ''' Applies a resource's XAML to the component: the root's attributes set its properties, and
        ''' each element under a property element is created in the component's namespace, gets its
        ''' attributes and is added to that collection property.
        ''' </summary>
        Public Shared Sub LoadComponent(ByVal component As Object, ByVal resourceLocator As Uri)
            Dim root As XElement
            Using stream = GetResourceStream(resourceLocator)
                root = XElement.Load(stream)
            End Using
            SetAttributes(component, root)
            Dim type = component.GetType()
            For Each propertyElement In root.Elements()
                Dim propertyName = propertyElement.Name.LocalName.Split("."c).Last()
                Dim collection = DirectCast(type.GetProperty(propertyName).GetValue(component), IList)
                For Each element In propertyElement.Elements()
                    Dim item = Activator.CreateInstance(type.Assembly.GetType(type.Namespace & "." & element.Name.LocalName, True))
                    SetAttributes(item, element)
                    collection.Add(item)
                Next
            Next
        End Sub

        Private Shared Sub SetAttributes(ByVal target As Object, ByVal element As XElement)
            For Each attribute In element.Attributes().Where(Function(a) Not a.IsNamespaceDeclaration AndAlso a.Name.Namespace = XNamespace.None)
                Dim propertyInfo = target.GetType().GetProperty(attribute.Name.LocalName)
                propertyInfo.SetValue(target, Convert.ChangeType(attribute.Value, propertyInfo.PropertyType, CultureInfo.InvariantCulture))
            Next
        End Sub
    End Class

    Public Class StartupEventArgs
        Inherits EventArgs
    End Class

    Public Class ApplicationUnhandledExceptionEventArgs
        Inherits EventArgs

        Public Sub New(ByVal exceptionObject As Exception)
            Me.ExceptionObject = exceptionObject
        End Sub

        Public ReadOnly Property ExceptionObject As Exception
        Public Property Handled As Boolean
    End Class

    Public Class Deployment
        Public Shared ReadOnly Property Current As New Deployment()
        Public ReadOnly Property Dispatcher As New Dispatcher()
    End Class
End Namespace

Namespace System.Windows.Threading
    ''' <summary>
    ''' Runs the work it is given later, in order, on its one thread. An exception from the work
    ''' raises the current application's UnhandledException.
    ''' </summary>
    Public Class Dispatcher
        Private ReadOnly queue As New BlockingCollection(Of Action)()

        Public Sub New()
            Dim worker As New Thread(AddressOf Run) With {.IsBackground = True}
            worker.Start()
        End Sub

        Public Sub BeginInvoke(ByVal work As Action)
            queue.Add(work)
        End Sub

        Private Sub Run()
            For Each work In queue.GetConsumingEnumerable()
                Try
                    work()
                Catch ex As Exception
                    Application.Current.RaiseUnhandledException(ex)
                End Try
            Next
        End Sub
    End Class
End Namespace
