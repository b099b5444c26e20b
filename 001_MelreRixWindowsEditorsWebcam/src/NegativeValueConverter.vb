' Inverts a bound value for WPF binding, and ConvertBack has the same body as Convert. Numbers are
' negated, Booleans are flipped and Visibility is toggled. Any other value, including Nothing,
' passes through unchanged.
Imports System.Windows.Data

Public Class NegativeValueConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        If TypeOf value Is Double Then
            ' Negation on an Object is late-bound and picks the operator from the boxed runtime
            ' type, so 2.5 comes back as -2.5.
            Return -value
        ElseIf TypeOf value Is Integer Then
            Return -value
        ElseIf TypeOf value Is Long Then
            Return -value
        ElseIf TypeOf value Is Single Then
            Return -value
        ElseIf TypeOf value Is Decimal Then
            Return -value
        ElseIf TypeOf value Is Boolean Then
            ' On a boxed Boolean, Not is logical negation, so True becomes False.
            Return Not value
        ElseIf TypeOf value Is System.Windows.Visibility Then
            ' Only Visible maps to Collapsed. Hidden becomes Visible, so Hidden, converted twice,
            ' ends as Collapsed rather than Hidden.
            If CByte(value) = System.Windows.Visibility.Visible Then
                Return System.Windows.Visibility.Collapsed
            Else
                Return System.Windows.Visibility.Visible
            End If
        Else
            ' Strings, Nothing and other types are returned as-is rather than failing the binding.
            Return value
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        ' Negating or flipping again undoes Convert, so two-way bindings write the original value
        ' back to the source.
        If TypeOf value Is Double Then
            Return -value
        ElseIf TypeOf value Is Integer Then
            Return -value
        ElseIf TypeOf value Is Long Then
            Return -value
        ElseIf TypeOf value Is Single Then
            Return -value
        ElseIf TypeOf value Is Decimal Then
            Return -value
        ElseIf TypeOf value Is Boolean Then
            Return Not value
        ElseIf TypeOf value Is System.Windows.Visibility Then
            If CByte(value) = System.Windows.Visibility.Visible Then
                Return System.Windows.Visibility.Collapsed
            Else
                Return System.Windows.Visibility.Visible
            End If
        Else
            Return value
        End If
    End Function
End Class
