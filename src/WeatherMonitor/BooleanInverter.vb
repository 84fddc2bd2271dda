' Binding converter that turns a Boolean into its opposite.
Imports System.Globalization
Imports System.Windows.Data

Namespace WeatherMonitor
Public Class BooleanInverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' CBool throws when the value cannot convert. Nothing becomes False, so this returns True.
        Return Not CBool(value)
    End Function

    Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        ' Passes the value back unchanged.
        Return value
    End Function
End Class

End Namespace
