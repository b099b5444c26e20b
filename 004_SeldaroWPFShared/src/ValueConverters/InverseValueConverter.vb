Imports System.Globalization
Imports System.Windows.Data


Namespace ValueConverters
    ''' <summary>
    ''' Inverts a binding value according to its type and does the same in both directions:
    ''' Visibility is swapped, the five listed numeric types are negated, and every other value goes
    ''' through Not. Values are handled late-bound as Object, so the else branch acts on whatever
    ''' the run-time type is; a Byte 5, which is not in the numeric list, comes out as 250.
    ''' </summary>
    Public Class InverseValueConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            If (TypeOf value Is Boolean) = True Then
                Return Not value

            ElseIf (TypeOf value Is System.Windows.Visibility) = True Then
                ' CByte of Visible is 0, so Visible becomes Collapsed, while both Hidden and
                ' Collapsed become Visible.
                If (CByte(value) = 0) Then
                    Return System.Windows.Visibility.Collapsed

                Else
                    Return System.Windows.Visibility.Visible
                End If

            ElseIf (TypeOf value Is Integer OrElse TypeOf value Is Long OrElse TypeOf value Is Single OrElse TypeOf value Is Double OrElse TypeOf value Is Decimal) = True Then
                ' Late-bound negation keeps the boxed type, so Integer 5 gives -5 and Double 2.5
                ' gives -2.5.
                Return -value

            Else
                Return Not value

            End If

        End Function
        ''' <summary>
        ''' Applying the same mapping twice restores Booleans and numbers, but a Hidden value comes
        ''' back as Collapsed.
        ''' </summary>
        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            If (TypeOf value Is Boolean) = True Then
                Return Not value

            ElseIf (TypeOf value Is System.Windows.Visibility) = True Then
                If (CByte(value) = 0) Then
                    Return System.Windows.Visibility.Collapsed

                Else
                    Return System.Windows.Visibility.Visible
                End If

            ElseIf (TypeOf value Is Integer OrElse TypeOf value Is Long OrElse TypeOf value Is Single OrElse TypeOf value Is Double OrElse TypeOf value Is Decimal) = True Then
                Return -value

            Else
                Return Not value

            End If

        End Function

    End Class

End Namespace
