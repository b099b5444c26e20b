' Stand-in for the AvalonWizard control library, which no registry here serves: only what
' SmartPhoneIPCamAppWizardDialog uses. A Wizard shows its WizardPage children one at a time with
' Back, Next, Finish and Cancel buttons.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup

<ContentProperty("Pages")>
Public Class Wizard
    Inherits ContentControl

    Private ReadOnly _pageHost As New ContentControl()
    Private ReadOnly _backButton As New Button With {.Content = "< Back", .Margin = New Thickness(4), .MinWidth = 75}
    Private ReadOnly _nextButton As New Button With {.Content = "Next >", .Margin = New Thickness(4), .MinWidth = 75, .IsDefault = True}
    Private ReadOnly _finishButton As New Button With {.Content = "Finish", .Margin = New Thickness(4), .MinWidth = 75}
    Private ReadOnly _cancelButton As New Button With {.Content = "Cancel", .Margin = New Thickness(4), .MinWidth = 75, .IsCancel = True}
    Private _currentIndex As Integer = -1

    Public ReadOnly Property Pages As New ObservableCollection(Of WizardPage)

    Public ReadOnly Property CurrentPage As WizardPage
        Get
            Return If(_currentIndex >= 0 AndAlso _currentIndex < Pages.Count, Pages(_currentIndex), Nothing)
        End Get
    End Property

    ''' <summary>Raised after another page is shown.</summary>
    Public Event CurrentPageChanged As EventHandler(Of CurrentPageChangedEventArgs)
    ''' <summary>Raised when Finish is pressed and the last page has committed.</summary>
    Public Event Finished As RoutedEventHandler
    ''' <summary>Raised when Cancel is pressed.</summary>
    Public Event Cancelled As RoutedEventHandler

    Public Sub New()
        Dim buttons As New StackPanel With {.Orientation = Orientation.Horizontal, .HorizontalAlignment = HorizontalAlignment.Right}
        For Each button In {_backButton, _nextButton, _finishButton, _cancelButton}
            buttons.Children.Add(button)
        Next
        Dim layout As New DockPanel()
        DockPanel.SetDock(buttons, Dock.Bottom)
        layout.Children.Add(buttons)
        layout.Children.Add(_pageHost)
        Content = layout

        AddHandler _backButton.Click, Sub() ShowPage(_currentIndex - 1)
        AddHandler _nextButton.Click, Sub() If CommitCurrentPage() Then ShowPage(_currentIndex + 1)
        AddHandler _finishButton.Click, Sub() If CommitCurrentPage() Then RaiseEvent Finished(Me, New RoutedEventArgs())
        AddHandler _cancelButton.Click, Sub() RaiseEvent Cancelled(Me, New RoutedEventArgs())
        AddHandler Loaded, Sub() If _currentIndex < 0 Then ShowPage(0)
    End Sub

    ''' <summary>Asks the current page to commit; False when a Commit handler cancels.</summary>
    Private Function CommitCurrentPage() As Boolean
        Dim page = CurrentPage
        If page Is Nothing Then Return True
        Dim e As New WizardPageConfirmEventArgs()
        page.RaiseCommit(e)
        Return Not e.Cancel
    End Function

    Private Sub ShowPage(index As Integer)
        If index < 0 OrElse index >= Pages.Count Then Return
        _currentIndex = index
        _pageHost.Content = Pages(index)
        Dim isLast As Boolean = index = Pages.Count - 1
        _backButton.IsEnabled = index > 0
        _nextButton.IsEnabled = Not isLast
        _finishButton.IsEnabled = isLast
        _finishButton.IsDefault = isLast
        RaiseEvent CurrentPageChanged(Me, New CurrentPageChangedEventArgs(Pages(index)))
    End Sub

End Class

Public Class WizardPage
    Inherits ContentControl

    ''' <summary>Raised when the user leaves this page forward; Cancel keeps the wizard on it.</summary>
    Public Event Commit As EventHandler(Of WizardPageConfirmEventArgs)

    Friend Sub RaiseCommit(e As WizardPageConfirmEventArgs)
        RaiseEvent Commit(Me, e)
    End Sub

End Class

Public Class WizardPageConfirmEventArgs
    Inherits EventArgs

    Public Property Cancel As Boolean
End Class

Public Class CurrentPageChangedEventArgs
    Inherits EventArgs

    Public Sub New(newPage As WizardPage)
        Me.NewPage = newPage
    End Sub

    Public ReadOnly Property NewPage As WizardPage
End Class
