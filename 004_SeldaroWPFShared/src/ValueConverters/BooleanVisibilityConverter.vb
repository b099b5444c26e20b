' Turns a Boolean binding value into a WPF Visibility and back, with an optional "Reverse"
' parameter that flips the mapping. A source that is not a Boolean gives Collapsed rather than an
' error.
Imports System.Windows.Data


Namespace ValueConverters
    Public Class BooleanVisibilityConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert

            If (TypeOf value Is Boolean) = True Then
                ' Only a parameter whose text is exactly Reverse flips the mapping, so True gives
                ' Collapsed; any other parameter, or none, keeps True as Visible.
                If parameter IsNot Nothing AndAlso parameter.ToString = "Reverse" Then
                    If CBool(value) = True Then
                        Return System.Windows.Visibility.Collapsed

                    Else
                        Return System.Windows.Visibility.Visible

                    End If

                Else
                    If CBool(value) = True Then
                        Return System.Windows.Visibility.Visible

                    Else
                        Return System.Windows.Visibility.Collapsed

                    End If

                End If

            Else
                Return System.Windows.Visibility.Collapsed

            End If

        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack

            ' CByte of Visible is 0, so only Visible maps back to True, while Hidden and Collapsed
            ' both give False. The Reverse parameter is not consulted in this direction.
            If (TypeOf value Is System.Windows.Visibility) = True Then
                If (CByte(value) = 0) Then
                    Return True

                Else
                    Return False
                End If

            Else
                Return False

            End If

        End Function

    End Class

End Namespace
