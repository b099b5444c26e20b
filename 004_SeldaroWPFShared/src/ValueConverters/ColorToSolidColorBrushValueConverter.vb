' Wraps a Color binding value in a new SolidColorBrush and unwraps a SolidColorBrush back to its
' Color; null or any other type gives Nothing in both directions.
Imports System.Windows.Data
Imports System.Windows.Media

Namespace ValueConverters
    Public Class ColorToSolidColorBrushValueConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
            If (value Is Nothing) Then
                Return Nothing

            ElseIf TypeOf value Is Color Then
                ' Each conversion creates a separate, unfrozen brush, so every update of the bound
                ' Color yields a new instance.
                Return New SolidColorBrush(CType(value, Color))

            Else
                Return Nothing

            End If

        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
            If (value Is Nothing) Then
                Return Nothing

            ElseIf (TypeOf value Is SolidColorBrush) Then
                ' Only a SolidColorBrush carries a single Color, so gradient and other brushes
                ' fall through to Nothing.
                Return (CType(value, SolidColorBrush)).Color

            Else
                Return Nothing

            End If

        End Function

    End Class

End Namespace
