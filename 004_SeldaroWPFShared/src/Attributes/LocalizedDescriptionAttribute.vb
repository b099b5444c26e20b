Imports System
Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection
Imports System.Resources

Namespace Attributes

   ''' <summary>
   ''' This class allows to easily use localized description of an enum value for the PropertyGrid. In order to do so, simply decorate the enum with the LocalizedDescription attribute (instead of Description).
   ''' </summary>
   Public Class LocalizedDescriptionAttribute
      Inherits DescriptionAttribute

      Private ReadOnly _resourceKey As String
      Private ReadOnly _resourceType As Type


      Public Sub New(resourceKey As String, resourceType As Type)
         MyBase.New()

         _resourceType = resourceType
         _resourceKey = resourceKey

      End Sub

      Public Overrides ReadOnly Property Description() As String
         Get
            Try
               Dim text As String = String.Empty
               ' The type must expose static ResourceManager and Culture properties, as generated
               ' resource classes do. If either is missing, the Nothing access throws and the
               ' Catch returns the placeholder.
               Dim manager = TryCast(_resourceType.GetProperty("ResourceManager", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(Nothing, Nothing), ResourceManager)
               Dim resourceCulture = TryCast(_resourceType.GetProperty("Culture", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(Nothing, Nothing), CultureInfo)

               If manager IsNot Nothing Then
                  ' A Nothing culture makes ResourceManager use the current UI culture.
                  text = manager.GetString(_resourceKey, resourceCulture)
               End If

               ' A missing or empty entry shows as "[[key]]", so untranslated keys stay visible in
               ' the UI.
               Return If(String.IsNullOrEmpty(text), String.Format("[[{0}]]", _resourceKey), text)
            Catch ex As Exception
               Return String.Format("[[{0}]]", _resourceKey)
            End Try
         End Get
      End Property

   End Class

End Namespace
