Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports Expression.Blend.DataStore.DataStore
Imports Expression.Blend.SampleData.SampleDataSource
Imports WeatherMonitor
Imports WeatherMonitor.Helpers
Imports Xunit

Public Class SettingsDataAndBehaviourTests
    ''' <summary>
    ''' Squares the normalised time and counts its calls, so a test can check both the eased offsets
    ''' and whether this easing was used at all; for example, 0.5 eases to 0.25.
    ''' </summary>
    Private Class SquaredEasing
        Implements IEasingFunction

        Public Calls As Integer

        Public Function Ease(ByVal normalizedTime As Double) As Double Implements IEasingFunction.Ease
            Calls += 1
            Return normalizedTime * normalizedTime
        End Function
    End Class

    <Fact>
    Public Sub SettingsAreSavedAndReadBackWithTheirLinesJoined()
        ' Settings are kept in isolated storage and outlive the test, so the current values are
        ' saved first and written back in Finally.
        Dim saved = {IsolatedStorageHelper.GetFavourites(), IsolatedStorageHelper.GetDefaults(), IsolatedStorageHelper.GetValuesFormat()}
        Try
            IsolatedStorageHelper.SaveFavourites("Sofia" & vbLf & "London")
            IsolatedStorageHelper.SaveDefaults("zoom 5")
            IsolatedStorageHelper.SaveValuesFormat("US")

            ' The line feed between the two favourites is lost on the round trip, which gives
            ' SofiaLondon.
            Assert.Equal("SofiaLondon", IsolatedStorageHelper.GetFavourites())
            Assert.Equal("zoom 5", IsolatedStorageHelper.GetDefaults())
            Assert.Equal("US", UnitsFormat.Current)
        Finally
            IsolatedStorageHelper.SaveFavourites(saved(0))
            IsolatedStorageHelper.SaveDefaults(saved(1))
            IsolatedStorageHelper.SaveValuesFormat(saved(2))
        End Try
    End Sub

    <Fact>
    Public Sub ScrollFollowsThePointerFractionEasedWhenSet()
        ' The pointer at (150, 50) is half of the width 300 and a quarter of the height 200;
        ' multiplied by the scrollable 800 and 400, these fractions give offsets of 400 and 100
        ' without easing.
        Dim viewer As New ScrollViewer() With {.ActualWidth = 300, .ActualHeight = 200, .ScrollableWidth = 800, .ScrollableHeight = 400}
        Dim behaviour As New ScrollOnMouseMove()
        ScrollOnMouseMove.SetScroll(viewer, behaviour)

        viewer.RaiseMouseMove(New Point(150, 50))
        Assert.Equal({400.0, 100.0}, {viewer.HorizontalOffset, viewer.VerticalOffset})

        ' With squared easing the fractions become 0.25 and 0.0625, so the offsets drop to 200 and
        ' 25.
        behaviour.Easing = New SquaredEasing()
        viewer.RaiseMouseMove(New Point(150, 50))
        Assert.Equal({200.0, 25.0}, {viewer.HorizontalOffset, viewer.VerticalOffset})
    End Sub

    <Fact>
    Public Sub ReplacingTheScrollBehaviourDetachesTheOldOne()
        Dim viewer As New ScrollViewer() With {.ActualWidth = 300, .ActualHeight = 200, .ScrollableWidth = 800, .ScrollableHeight = 400}
        Dim oldEasing As New SquaredEasing()
        ScrollOnMouseMove.SetScroll(viewer, New ScrollOnMouseMove() With {.Easing = oldEasing})
        ' Setting a second behaviour on the same viewer must unhook the first; if the first stayed
        ' attached, its easing would be called on the move.
        ScrollOnMouseMove.SetScroll(viewer, New ScrollOnMouseMove())

        viewer.RaiseMouseMove(New Point(150, 50))

        Assert.Equal(0, oldEasing.Calls)
        ' 400 is the uneased offset, which shows the new behaviour, with no easing, handled the
        ' move.
        Assert.Equal(400.0, viewer.HorizontalOffset)
    End Sub

    <Fact>
    Public Sub DataStoresAreLoadedAndRegisteredSoTheGlobalStorageReachesEveryLiveOne()
        Dim first As New DataStore()
        Dim second As New DataStore()
        Dim raised As New List(Of Object)()
        AddHandler first.PropertyChanged, Sub(sender, e) raised.Add(sender)
        AddHandler second.PropertyChanged, Sub(sender, e) raised.Add(sender)

        ' One call on the shared singleton reaches both live stores, in the order they were
        ' created.
        DataStoreGlobalStorage.Singleton.OnPropertyChanged("Temperature")

        Assert.Equal({first, second}, raised)
        Assert.True(DataStoreGlobalStorage.Singleton.AssignementAllowed)
        ' Loading blocks assignment; the flag is reset in Finally because the singleton is shared
        ' across tests.
        DataStoreGlobalStorage.Singleton.Loading = True
        Try
            Assert.False(DataStoreGlobalStorage.Singleton.AssignementAllowed)
        Finally
            DataStoreGlobalStorage.Singleton.Loading = False
        End Try
    End Sub

    <Fact>
    Public Sub SampleDataSourceFillsItsCollectionFromItsResource()
        Dim source As New SampleDataSource()

        Assert.Equal({"Sofia", "London", "Boston"}, source.Collection.Select(Function(item) item.Property1))
        Assert.Equal("Partly Cloudy", source.Collection(0).Property4)
    End Sub

    <Fact>
    Public Sub SampleItemRaisesPropertyChangedOnlyOnARealChange()
        Dim item As New Item()
        Dim changed As New List(Of String)()
        AddHandler item.PropertyChanged, Sub(sender, e) changed.Add(e.PropertyName)

        item.Property1 = "Sofia"
        item.Property1 = "Sofia"
        ' A new Item's Property2 must already be Nothing, since setting it to Nothing raises no
        ' event.
        item.Property2 = Nothing
        item.Property5 = "SSW"

        Assert.Equal({"Property1", "Property5"}, changed)
    End Sub
End Class
