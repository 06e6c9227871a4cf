' Checks that the box holding the TargetText constant has become a small form: the placeholder
' text is gone, a drop-down list holds exactly the three expected entries and shows SelectedItem,
' and two date pickers show the start and end labels. The box is found once, as the first matching
' AlternateContent, and every later check searches only inside it. Content controls are taken in
' document order, so the first SdtRun must be the drop-down and the second and third the start and
' end date pickers. Any mismatch returns False at once.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier3_21_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const TargetText As String = "キャンペーン🚙"
	Private Const InvalidText As String = "○○○"
	Private Const SelectedItem As String = "送料無料"
	Private Const StartDateText As String = "開始日"
	Private Const EndDateText As String = "終了日"

	''' <summary>
	''' Maps each expected list item value to its expected display text, where Nothing means the
	''' item must carry no display text attribute. It is built lazily on first use in a Static local
	''' and reused after that.
	''' </summary>
	Private ReadOnly Property DropDownListItems As Dictionary(Of String, String)
		Get
			Static _DropDownListItems As Dictionary(Of String, String)
			If _DropDownListItems Is Nothing Then
				_DropDownListItems = New Dictionary(Of String, String)
				_DropDownListItems.Add("アイテムを選択してください。", Nothing)
				_DropDownListItems.Add(SelectedItem, SelectedItem)
				_DropDownListItems.Add("ポイント2倍", "ポイント2倍")
			End If
			Return _DropDownListItems
		End Get
	End Property

	Protected Overrides Function VerifyInner() As Boolean
		'Content of the campaign box
		Dim campaignContent As AlternateContent = Nothing
		For Each alt As AlternateContent In WorkDocument.Body.Descendants(Of AlternateContent)()
			If alt.InnerText.Contains(TargetText) Then
				campaignContent = alt
				Exit For
			End If
		Next
		If campaignContent Is Nothing Then Return False

		'Contains "○○○"
		If campaignContent.InnerText.Contains(InvalidText) Then Return False

		' Validate #2 Add DropdownList
		Dim sdtDropDownList As SdtRun = campaignContent.Descendants(Of SdtRun)().FirstOrDefault
		Dim sdtRunShippingPrice As SdtContentDropDownList = sdtDropDownList.Descendants(Of SdtContentDropDownList)().FirstOrDefault
		If sdtRunShippingPrice Is Nothing Then Return False

		Dim sel = 0
		' A ListItem adds to sel only when its value is a dictionary key and its display text
		' agrees with the entry: either both are absent, or both are present and equal.
		For Each itm In sdtRunShippingPrice.Elements(Of ListItem)()
			If Me.DropDownListItems.ContainsKey(itm.Value.Value) Then
				Dim displayTxt = Me.DropDownListItems.Item(itm.Value.Value)
				If itm.DisplayText Is Nothing AndAlso displayTxt Is Nothing Then
					sel += 1
				ElseIf itm.DisplayText IsNot Nothing AndAlso displayTxt IsNot Nothing Then
					If displayTxt.Equals(itm.DisplayText.Value) Then
						sel += 1
					End If
				End If
			End If
		Next
		' Count on the element counts all of its direct children, so any extra child or mismatched
		' item fails. For example, the three expected items give sel = 3 and Count = 3, while a
		' fourth item makes Count 4 and fails.
		If sdtRunShippingPrice.Count <> sel OrElse sel <> Me.DropDownListItems.Count Then Return False

		Dim sdtContentRunShippingPrice As SdtContentRun = sdtDropDownList.Elements(Of SdtContentRun).FirstOrDefault
		Dim runShippingPrice As Run = sdtContentRunShippingPrice.Elements(Of Run).FirstOrDefault
		Dim textShippingPrice As Text = runShippingPrice.Elements(Of Text).FirstOrDefault
		' The run shown inside the control must read exactly SelectedItem, which means that entry
		' is the one chosen in the drop-down.
		If Not SelectedItem.Equals(textShippingPrice.Text) Then Return False

		' Validate DatePicker Start and End
		Dim sdtDatePickerStart As SdtRun = campaignContent.Descendants(Of SdtRun)().ElementAtOrDefault(1)
		Dim sdtDatePickerEnd As SdtRun = campaignContent.Descendants(Of SdtRun)().ElementAtOrDefault(2)

		Dim sdtContentRunDatePickerStart As SdtContentRun = sdtDatePickerStart.Elements(Of SdtContentRun).FirstOrDefault
		Dim runDatePickerStart As Run = sdtContentRunDatePickerStart.Elements(Of Run).FirstOrDefault
		Dim textDatePickerStart As Text = runDatePickerStart.Elements(Of Text).FirstOrDefault
		If Not StartDateText.Equals(textDatePickerStart.Text) Then Return False

		' In WordprocessingML the date element sits in the control's properties, not in its
		' content, so the search uses Descendants over the whole SdtRun rather than over
		' SdtContentRun.
		Dim sdtContentDateDatePickerStart As SdtContentDate = sdtDatePickerStart.Descendants(Of SdtContentDate).FirstOrDefault
		If sdtContentDateDatePickerStart Is Nothing Then Return False

		Dim sdtContentRunDatePickerEnd As SdtContentRun = sdtDatePickerEnd.Elements(Of SdtContentRun).FirstOrDefault
		Dim runDatePickerEnd As Run = sdtContentRunDatePickerEnd.Elements(Of Run).FirstOrDefault
		Dim textDatePickerEnd As Text = runDatePickerEnd.Elements(Of Text).FirstOrDefault
		If Not EndDateText.Equals(textDatePickerEnd.Text) Then Return False

		Dim sdtContentDateDatePickerEnd As SdtContentDate = sdtDatePickerEnd.Descendants(Of SdtContentDate).FirstOrDefault
		If sdtContentDateDatePickerEnd Is Nothing Then Return False

		Return True
	End Function
End Class
