' Converts a measured side length for a WPF binding and enforces a minimum of 60.
Imports System.Windows.Controls
Imports System.Windows
Imports System.Runtime.CompilerServices
Imports System.Globalization
Imports System.Windows.Data

Namespace Controls

Friend Class WidthToMaxSideLengthConverter
    Implements IValueConverter
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If TypeOf value Is Double Then
            'value - width/height of computed size of my square box container
            'return this width
            Dim sideLength As Double = CDbl(value)
            ' For example, 45 becomes 60 and 200 stays 200. Input that is not a Double returns
            ' Nothing.
            If sideLength <= 60.0 Then
                Return 60.0
            End If
            Return sideLength
        End If
        Return Nothing
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' One-way only: converting a value back throws.
        Throw New NotImplementedException()
    End Function
End Class
End Namespace
