' Builds a Thickness with the same value on all four sides from a number, and reads a number back
' by taking the Left side.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data


Namespace ValueConverters
    Public Class DoubleToUniformThicknessValueConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert

            If (value Is Nothing) Then
                Return Nothing

            ElseIf (IsNumeric(value) = True) Then
                Return New Thickness(CDbl(value))

            Else
                Return Nothing

            End If
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            If (value Is Nothing) Then
                Return Nothing

            ElseIf TypeOf value Is Thickness Then
                ' Only Left is returned, so Thickness(1,2,3,4) converts back to 1.
                Return (CType(value, Thickness)).Left

            Else
                ' Input that is not a Thickness returns a Single zero, not a Double.
                Return 0.0F

            End If

        End Function

    End Class

End Namespace
