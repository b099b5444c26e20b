' Converts a Boolean binding value to a WPF Visibility and back. True gives Visible. False,
' Nothing or any non-Boolean gives Collapsed, so nothing ever shows as Hidden. ConvertBack returns
' True only for Visible.
Imports System.Windows.Data

Public Class BooleanVisibilityConverter
    Implements IValueConverter


    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        If TypeOf value Is Boolean Then
            If CBool(value) = True Then
                Return System.Windows.Visibility.Visible
            End If

            Return System.Windows.Visibility.Collapsed
        Else
            Return System.Windows.Visibility.Collapsed
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        If TypeOf value Is System.Windows.Visibility Then
            ' Visibility is stored as a Byte, so CByte gets the enum's underlying value. Hidden
            ' and Collapsed both fall through to False.
            If CByte(value) = System.Windows.Visibility.Visible Then
                Return True
            End If

            Return False
        Else
            Return False
        End If
    End Function
End Class
