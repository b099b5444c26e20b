' Supplies a XAML markup value that lists a type's standard values, such as the members of an
' enum, as an object array. ProvideValue strips Nullable(Of T) down to T, asks that type's
' TypeDescriptor converter for its standard values, and either copies them as they are or passes
' each one through an optional IValueConverter. When a converter is set, the culture comes from
' ConverterCulture, or otherwise from the target element's Language through GetCulture. Type must
' be set, through the constructor or the property, before ProvideValue runs.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Markup


<MarkupExtensionReturnTypeAttribute(GetType(IEnumerable(Of Object)))> _
Public NotInheritable Class EnumerateExtension
   Inherits MarkupExtension

#Region "Constructors"

   Public Sub New()
   End Sub

   ''' <summary>
   ''' Used for positional syntax, where the type is given as the extension's first argument, and
   ''' rejects a null type at once.
   ''' </summary>
   Public Sub New(ByVal type As Type)
      If type Is Nothing Then
         Throw New ArgumentNullException("type")
      Else
         Me.Type = type
      End If
   End Sub

#End Region

#Region "Methods"

   Public Overrides Function ProvideValue(ByVal serviceProvider As IServiceProvider) As Object
      ' validate data
      If _type Is Nothing Then
         Throw New InvalidOperationException(My.Resources.Resources.EnumTypeNotSet)
      End If
      ' find underlying type
      Dim underlyingType = If(Nullable.GetUnderlyingType(_type), _type)
      ' find standard values (for known types)
      Dim typeConverter = TypeDescriptor.GetConverter(underlyingType)
      ' The service provider is passed as the descriptor context only when it implements
      ' ITypeDescriptorContext; otherwise the converter gets Nothing.
      Dim values = typeConverter.GetStandardValues(TryCast(serviceProvider, ITypeDescriptorContext))
      ' validate data
      If typeConverter Is Nothing OrElse values Is Nothing Then
         Throw New ArgumentException(String.Format(CultureInfo.CurrentCulture, My.Resources.Resources.TypeHasNoStandardValues, _type), "value")
      End If
      ' get actual values
      Dim result As Object() = If(_type Is underlyingType, New Object(values.Count - 1) {}, New Object(values.Count) {})
      Dim index As Integer = 0
      ' add values if no custom converter
      If _converter Is Nothing Then
         For Each value In values
            result(index) = value
            index += 1
         Next
      Else
         ' use custom converter to generate the values
         Dim outputCulture = If(_converterCulture, GetCulture(serviceProvider))
         For Each value In values
            ' Every value goes through the same parameter and culture, with Object as the
            ' requested target type.
            result(index) = _converter.Convert(value, GetType(Object), _converterParameter, outputCulture)
            index += 1
         Next
         ' add null if the underlying value type was not Nullable<T>
         If _type IsNot underlyingType Then
            ' The spare slot holds the converter's output for Nothing, so the list offers a
            ' displayable entry for null.
            result(index) = _converter.Convert(Nothing, GetType(Object), _converterParameter, outputCulture)
         End If
      End If
      ' return
      Return result
   End Function

   ''' <summary>
   ''' Returns Nothing when there is no provider, no IProvideValueTarget, a target that isn't a
   ''' DependencyObject, or no Language set; the converter then receives a Nothing culture.
   ''' </summary>
   Private Shared Function GetCulture(ByVal serviceProvider As IServiceProvider) As CultureInfo
      If serviceProvider IsNot Nothing Then
         Dim provideValueTarget = TryCast(serviceProvider.GetService(GetType(IProvideValueTarget)), IProvideValueTarget)
         If provideValueTarget IsNot Nothing Then
            Dim targetElement = TryCast(provideValueTarget.TargetObject, DependencyObject)
            Dim language As XmlLanguage = If(targetElement IsNot Nothing, DirectCast(targetElement.GetValue(FrameworkElement.LanguageProperty), XmlLanguage), Nothing)
            If targetElement IsNot Nothing AndAlso language IsNot Nothing Then
               Return language.GetSpecificCulture()
            End If
         End If
      End If
      Return Nothing
   End Function

#End Region

#Region "Properties"

   Private _type As Type
   Private _converter As IValueConverter
   Private _converterCulture As CultureInfo
   Private _converterParameter As Object

   ''' <summary>
   ''' Lets XAML tooling map this property back to the constructor's type parameter.
   ''' </summary>
   <ConstructorArgumentAttribute("type")> _
   Public Property Type() As Type
      Get
         Return _type
      End Get
      Set(ByVal value As Type)
         _type = value
      End Set
   End Property

   Public Property Converter() As IValueConverter
      Get
         Return _converter
      End Get
      Set(ByVal value As IValueConverter)
         _converter = value
      End Set
   End Property

   Public Property ConverterCulture() As CultureInfo
      Get
         Return _converterCulture
      End Get
      Set(ByVal value As CultureInfo)
         _converterCulture = value
      End Set
   End Property

   Public Property ConverterParameter() As Object
      Get
         Return _converterParameter
      End Get
      Set(ByVal value As Object)
         _converterParameter = value
      End Set
   End Property

#End Region

End Class
