Namespace WeatherMonitor.Helpers
Public Class UnitsFormat
    ''' <summary>
    ''' The saved values format; "US" means Fahrenheit.
    ''' </summary>
    Public Shared ReadOnly Property Current As String
        Get
            Return IsolatedStorageHelper.GetValuesFormat()
        End Get
    End Property
End Class
End Namespace
