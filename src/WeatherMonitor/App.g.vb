' What the Silverlight build generates from App.xaml, written as code because no XAML compiler runs
' here: the application's resources, the two Blend data sources under the keys Blend gives them.
Namespace WeatherMonitor
    Partial Public Class App
        Public Sub InitializeComponent()
            Me.Resources.Add("DataStore", New Global.Expression.Blend.DataStore.DataStore.DataStore())
            Me.Resources.Add("SampleDataSource", New Global.Expression.Blend.SampleData.SampleDataSource.SampleDataSource())
        End Sub
    End Class
End Namespace
