' Lets the user pick or delete one preset file (extension .IPCamInfo) from a folder passed to the
' constructor. When the window loads, the folder is scanned into an observable collection that the
' list shows, and the first entry is selected. OK closes the dialog with DialogResult True only
' when an entry is selected, after which the caller reads SelectedPresetFile for its full path.
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup

Partial Public Class SelectIPCamPresetDialog
	Inherits Window

	Private _presetFolder As String = ""

	Friend ReadOnly Property SelectedPresetFile As String
		Get
			' With no selection this returns an empty string rather than Nothing, so callers test
			' for "".
			If lstPresets.SelectedItem Is Nothing Then
				Return ""
			End If
			Return (DirectCast(lstPresets.SelectedItem, PresetInfo)).FileInfo.FullName
		End Get
	End Property

	Private _presetFiles As New ObservableCollection(Of PresetInfo)

	Public Sub New()
		' This call is required by the designer.
		InitializeComponent()
	End Sub

	Friend Sub New(ByVal presetFolder As String)
		' Me.New() runs InitializeComponent first, and the folder is only read later, in the
		' Loaded handler.
		Me.New()
		_presetFolder = presetFolder
	End Sub

	Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
		Title = StringLocalizationResource.Title_LoadPreset
		LoadPresetFiles()
	End Sub

	Private Sub LoadPresetFiles()
		' Clearing first means a repeated call rebuilds the list without duplicates. If the folder
		' does not exist, the list is simply left empty.
		_presetFiles.Clear()
		Dim di As New DirectoryInfo(_presetFolder)
		If di.Exists Then
			For Each fi As FileInfo In di.GetFiles("*.IPCamInfo")
				_presetFiles.Add(New PresetInfo(fi.NameWithoutExtension, fi))
			Next
		End If
		lstPresets.ItemsSource = _presetFiles

		If _presetFiles.Count > 0 Then
			lstPresets.SelectedIndex = 0
			btnDelete.IsEnabled = True
		Else
			btnDelete.IsEnabled = False
		End If

	End Sub

	Private Function CheckUI() As Boolean
		If lstPresets.SelectedItem Is Nothing Then
			MessageBox.Show(StringLocalizationResource.MSG_PresetNotSelected, StringLocalizationResource.TEXT_Notice)
			Return False
		End If

		Return True
	End Function

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOK.Click
		If CheckUI() Then
			Me.DialogResult = True
		End If
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnCancel.Click
		Me.DialogResult = False
	End Sub

	Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelete.Click
		If lstPresets.Items.Count = 0 Then
			Exit Sub
		End If

		If lstPresets.SelectedItem Is Nothing Then
			MessageBox.Show(StringLocalizationResource.MSG_PresetNotSelected, StringLocalizationResource.TEXT_Notice)
			Exit Sub
		End If

		' No is the default result, so Enter alone does not delete the file.
		If MessageBox.Show(StringLocalizationResource.MSG_ConfirmDeletePreset, StringLocalizationResource.TEXT_Notice, _
						   MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) = MessageBoxResult.Yes Then
			Try
				' The file is deleted before the entry is removed, so if Delete throws, the entry
				' stays listed.
				DirectCast(lstPresets.SelectedItem, PresetInfo).FileInfo.Delete()
				_presetFiles.Remove(DirectCast(lstPresets.SelectedItem, PresetInfo))
			Catch ex As Exception
				MessageBox.Show(String.Format(StringLocalizationResource.MSG_DeletingPresetFailed, ex.Message))
			End Try

			' Removing the last entry disables the delete button, matching the state
			' LoadPresetFiles sets for an empty folder.
			If _presetFiles.Count = 0 Then
				btnDelete.IsEnabled = False
			End If
		End If

	End Sub
End Class
