' Shows enum values as text in bindings, using a member's DescriptionAttribute text when it has
' one and its declared name otherwise, and parses such text back into the enum member. Both
' directions first run two shared checks that throw ArgumentException with resource-based messages
' when the source has the wrong type or the target type cannot hold the result. A null value
' passes through as Nothing both ways.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Data


Namespace ValueConverters
    <ValueConversion(GetType(System.Enum), GetType(String))>
    Public Class EnumToStringConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert

            If value Is Nothing Then Return Nothing
            ' check that we have an enum as source
            CheckSourceType(GetType([Enum]), value)
            ' check that we have a string as target
            CheckTargetType(GetType(String), targetType, True)
            ' get field info object for selected enum
            Dim enumField As FieldInfo = value.GetType().GetField(value.ToString(), BindingFlags.Static Or BindingFlags.Public)

            ' ToString of a combined flags value such as "Read, Write", or of an undefined number
            ' such as "5", names no field, so GetField returns Nothing and the conversion throws.
            If enumField Is Nothing Then Throw New ArgumentException(My.Resources.Resources.BitFieldsNotSupported, "value")

            Dim descriptions() As DescriptionAttribute = CType(enumField.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

            ' Only the first DescriptionAttribute is used, and a member without one is shown by
            ' its declared name.
            If descriptions.Length > 0 Then Return descriptions(0).Description Else Return enumField.Name

        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack

            If value Is Nothing Then Return Nothing

            ' check that we have a string as source
            CheckSourceType(GetType(String), value)
            ' check that we have an enum as target
            CheckTargetType(GetType([Enum]), targetType, False)

            Dim stringValue As String = CType(value, String)

            ' get field info of the target type with matching name
            Dim fields() As FieldInfo = targetType.GetFields(BindingFlags.Static Or BindingFlags.Public)
            ' Each field is tested by name first and then by each of its descriptions, and the
            ' first hit returns. Text that matches nothing ends in the ArgumentException after the
            ' loop, so a non-null string never converts back to Nothing.
            For Each field As FieldInfo In fields
                If field.Name = stringValue Then Return field.GetValue(Nothing)

                ' check the description attributes
                Dim descriptions() As DescriptionAttribute = CType(field.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

                For Each description As DescriptionAttribute In descriptions
                    If description.Description = stringValue Then Return field.GetValue(Nothing)
                Next
            Next
            Throw New ArgumentException(String.Format(My.Resources.Resources.EnumValueNotFound, stringValue), "value")
        End Function

        ''' <summary>
        ''' IsInstanceOfType is false for null, but both callers return early on null, so a failure
        ''' here means a value of some other type.
        ''' </summary>
        Private Shared Sub CheckSourceType(supportedSourceType As Type, value As Object)
            If supportedSourceType.IsInstanceOfType(value) = False Then
                Throw New ArgumentException(String.Format(CultureInfo.CurrentCulture, My.Resources.Resources.ValueNotOfType, supportedSourceType.Name), "value")
            End If
        End Sub

        ''' <summary>
        ''' With covariance True, as Convert uses it, the requested target must be able to hold the
        ''' supported type, so Object or String pass for String. With False, as ConvertBack uses it,
        ''' the requested type must be the supported type or derive from it, so any concrete enum
        ''' type passes for [Enum].
        ''' </summary>
        Private Shared Sub CheckTargetType(supportedTargetType As Type, requestedTargetType As Type, covariance As Boolean)
            If covariance Then
                If requestedTargetType.IsAssignableFrom(supportedTargetType) = False Then
                    Throw New ArgumentException(String.Format(CultureInfo.CurrentCulture, My.Resources.Resources.TargetNotExtendingType, requestedTargetType.Name, supportedTargetType.Name), "targetType")
                End If
            Else
                If supportedTargetType.IsAssignableFrom(requestedTargetType) = False Then
                    Throw New ArgumentException(String.Format(CultureInfo.CurrentCulture, My.Resources.Resources.TargetNotExtendingType, requestedTargetType.Name, supportedTargetType.Name), "targetType")
                End If
            End If
        End Sub
    End Class

End Namespace
