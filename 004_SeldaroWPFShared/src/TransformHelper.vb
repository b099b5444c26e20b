Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' Keeps at most one ScaleTransform and one TranslateTransform, updated in place, inside a
''' TransformGroup on RenderTransform.
''' </summary>
Public Class TransformHelper
   ' Changes the scale multiplier of the object, or removes/adds the ScaleTransform if Scale is 1 or not 1
   Public Shared Sub ChangeScaleTransform(obj As FrameworkElement, scaleFactor As Double)
      ' The default RenderTransform is Transform.Identity, a MatrixTransform. Clearing it lets a
      ' group be created, but any custom matrix is dropped.
      If TypeOf obj.RenderTransform Is MatrixTransform Then
         obj.RenderTransform = Nothing
      End If

      ' Any other single transform, such as a ScaleTransform set in markup, is wrapped in the new
      ' group, where it is found and reused.
      Dim group As TransformGroup = TryCast(obj.RenderTransform, TransformGroup)
      If group Is Nothing Then
         ' Nothing, so we make sure to add it
         group = New TransformGroup()
         If obj.RenderTransform IsNot Nothing Then group.Children.Add(obj.RenderTransform)
         obj.RenderTransform = group
      End If

      ' Add the appropriate transform to this transform group
      Dim scale As ScaleTransform = group.Children.OfType(Of ScaleTransform)().FirstOrDefault()
      ' Only the first ScaleTransform is reused. New ones are appended, so their position among
      ' the group's children affects the result.
      If scale Is Nothing Then
         scale = New ScaleTransform() with {.ScaleX = scaleFactor, .ScaleY = scaleFactor}
         group.Children.Add(scale)
      Else
         ' We found an existing ScaleTransform, so use it without adding a new one
         scale.ScaleX = scaleFactor
         scale.ScaleY = scaleFactor
      End If
   End Sub

   ''' <summary>
   ''' Sets an absolute offset in element units; repeated calls replace it rather than add to it.
   ''' </summary>
   Public Shared Sub Translate(obj As FrameworkElement, x As Double, y As Double)
      If TypeOf obj.RenderTransform Is MatrixTransform Then
         obj.RenderTransform = Nothing
      End If

      Dim group As TransformGroup = TryCast(obj.RenderTransform, TransformGroup)
      If group Is Nothing Then
         ' Nothing, so we make sure to add it
         group = New TransformGroup()
         If obj.RenderTransform IsNot Nothing Then group.Children.Add(obj.RenderTransform)
         obj.RenderTransform = group
      End If

      ' Add the appropriate transform to this transform group
      Dim translation As TranslateTransform = group.Children.OfType(Of TranslateTransform)().FirstOrDefault()
      If translation Is Nothing Then
         translation = New TranslateTransform() with {.X = x,
                                                      .Y = y}
         group.Children.Add(translation)
      Else
         ' We found an existing TranslateTransform, so use it without adding a new one
         translation.X = x
         translation.Y = y
      End If
   End Sub

End Class
