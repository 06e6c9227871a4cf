' Saves Word's DeveloperTools value and the TableOfAuthoritiesCategories registry values in shared
' fields, writes test-specific values, and restores the saved ones. DeveloperTools gets 0 or 1 and
' the categories get one of two fixed sixteen-entry sets, both chosen by test mode and question
' number. The two sets are built lazily in instance fields the first time they are read.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker6
	Inherits AbstractSettingsWorker

	Private Shared _developerTools As Integer

	Protected Overrides Sub BackupSettingsInner()
		_developerTools = WordRegistry(Of Integer).DeveloperTools.GetValueByRegistry()
		' The category values are read as one dictionary keyed by name, through
		' GetValuesByRegistry rather than GetValueByRegistry.
		_tableOfAuthoritiesCategories = WordRegistry(Of Integer).TableOfAuthoritiesCategories.GetValuesByRegistry()
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		_developerTools = Nothing
		' Sets the shared dictionary reference to Nothing; the next backup replaces it.
		_tableOfAuthoritiesCategories = Nothing
	End Sub

	''' <summary>
	''' Shared, so every instance of this class reads and writes the same saved category set.
	''' </summary>
	Private Shared _tableOfAuthoritiesCategories As Dictionary(Of String, Object)

	''' <summary>
	''' Sixteen entries, each keyed by a ChrW(8) prefix plus a category name and holding a byte
	''' array as its value. The set is built on first read and reused by this instance afterwards.
	''' </summary>
	Private ReadOnly Property DefaultCategories As Dictionary(Of String, Object)
		Get
			If _DefaultCategories Is Nothing Then
				_DefaultCategories = New Dictionary(Of String, Object)
				_DefaultCategories.Add(ChrW(8) & "Category 1", New Byte() {&H24, &H52, &H8B, &H4F, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 2", New Byte() {&HD5, &H6C, &HE4, &H4E, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 3", New Byte() {&H5D, &H30, &H6E, &H30, &HD6, &H4E, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 4", New Byte() {&H8F, &H89, &H47, &H52, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 5", New Byte() {&H61, &H67, &H4, &H7D, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 6", New Byte() {&HD5, &H6C, &H8F, &H89, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 7", New Byte() {&H61, &H67, &H5, &H98, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 8", New Byte() {&H38, &H0, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 9", New Byte() {&H39, &H0, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 10", New Byte() {&H31, &H0, &H30, &H0, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 11", New Byte() {&H31, &H0, &H31, &H0, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 12", New Byte() {&H31, &H0, &H32, &H0, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 13", New Byte() {&H31, &H0, &H33, &H0, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 14", New Byte() {&H31, &H0, &H34, &H0, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 15", New Byte() {&H31, &H0, &H35, &H0, &H0, &H0})
				_DefaultCategories.Add(ChrW(8) & "Category 16", New Byte() {&H31, &H0, &H36, &H0, &H0, &H0})
			End If
			Return _DefaultCategories
		End Get
	End Property
	''' <summary>
	''' Per instance, unlike the shared backup fields, so each new worker builds the set once.
	''' </summary>
	Private _DefaultCategories As Dictionary(Of String, Object)

	''' <summary>
	''' Has the same sixteen keys as DefaultCategories, and only the value for Category 8 differs.
	''' This is the set written for the later practice questions.
	''' </summary>
	Private ReadOnly Property Practice15Categories As Dictionary(Of String, Object)
		Get
			If _Practice15Categories Is Nothing Then
				_Practice15Categories = New Dictionary(Of String, Object)
				_Practice15Categories.Add(ChrW(8) & "Category 1", New Byte() {&H24, &H52, &H8B, &H4F, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 2", New Byte() {&HD5, &H6C, &HE4, &H4E, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 3", New Byte() {&H5D, &H30, &H6E, &H30, &HD6, &H4E, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 4", New Byte() {&H8F, &H89, &H47, &H52, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 5", New Byte() {&H61, &H67, &H4, &H7D, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 6", New Byte() {&HD5, &H6C, &H8F, &H89, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 7", New Byte() {&H61, &H67, &H5, &H98, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 8", New Byte() {&HF8, &H66, &H4D, &H7C, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 9", New Byte() {&H39, &H0, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 10", New Byte() {&H31, &H0, &H30, &H0, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 11", New Byte() {&H31, &H0, &H31, &H0, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 12", New Byte() {&H31, &H0, &H32, &H0, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 13", New Byte() {&H31, &H0, &H33, &H0, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 14", New Byte() {&H31, &H0, &H34, &H0, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 15", New Byte() {&H31, &H0, &H35, &H0, &H0, &H0})
				_Practice15Categories.Add(ChrW(8) & "Category 16", New Byte() {&H31, &H0, &H36, &H0, &H0, &H0})
			End If
			Return _Practice15Categories
		End Get
	End Property
	''' <summary>
	''' Holds the later-practice set for this instance once built.
	''' </summary>
	Private _Practice15Categories As Dictionary(Of String, Object)

	Protected Overrides Sub RemoveSettingsInner()
		' The two settings switch at different points: DeveloperTools at question 7 and the
		' category set at question 12. So outside real mode, questions 7 through 11 get
		' DeveloperTools 1 with the default categories.
		If (Core.TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real) Then
			WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(0)
		Else
			' Outside real mode, question 6 gets 0 and question 7 or later gets 1.
			If Not (7 > Core.TestManager.Instance.CurrentTestContent.CurrentQuestion.Number) Then
				WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(1)
			Else
				WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(0)
			End If
		End If
		' Real mode always writes the default category set.
		If (Core.TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real) Then
			WordRegistry(Of Dictionary(Of String, Object)).TableOfAuthoritiesCategories.SetValuesToRegistry(DefaultCategories)
		Else
			' Outside real mode, question 11 gets DefaultCategories and question 12 or
			' later gets Practice15Categories.
			If Not (12 > Core.TestManager.Instance.CurrentTestContent.CurrentQuestion.Number) Then
				' For example, question 12 makes 12 > 12 false, so Not makes the test true and
				' Practice15Categories is written; question 11 makes it true and falls through to
				' DefaultCategories.
				WordRegistry(Of Dictionary(Of String, Object)).TableOfAuthoritiesCategories.SetValuesToRegistry(Practice15Categories)
			Else
				WordRegistry(Of Dictionary(Of String, Object)).TableOfAuthoritiesCategories.SetValuesToRegistry(DefaultCategories)
			End If
		End If
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		' Writes back whatever the last backup stored. Both fields are shared, so this is the
		' latest backup made by any instance of this class.
		WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(_developerTools)
		WordRegistry(Of Dictionary(Of String, Object)).TableOfAuthoritiesCategories.SetValuesToRegistry(_tableOfAuthoritiesCategories)
	End Sub

End Class
