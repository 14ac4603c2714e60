' A modal dialog for viewing and editing the header fields of a collection's decoded header
' object, with the changes kept on OK and rolled back on Cancel. editHdInfo snapshots the header
' as keyed text, fills the text boxes from the header, shows the form, and afterwards compares the
' snapshot with the header to report whether anything changed. OK trims each field to a fixed
' width and writes the boxes into the shared header object _decHdr. The properties button and a
' mouse-down in the comment box push the boxes into the header, open a second editor on it, and
' refresh the boxes from its result.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmEditHdInfo
	Inherits System.Windows.Forms.Form
	
	Private hdinfox As treelib.headerInfoTx
	Private pressedOK As Boolean
	''' <summary>
	''' Keyed-info snapshot of the header taken before editing. It stays empty when the collection
	''' has no header, and then nothing is restored on cancel.
	''' </summary>
	Private originalSettings As String
	Private _decHdr As clsTextBlock
	Private shortId As String = ""
	
	''' <summary>
	''' Returns True only after OK when the name changed or the header's keyed encoding differs from
	''' the snapshot. It returns False when there is no header or the dialog was not closed with OK,
	''' because the function value is never assigned on those paths. shortName receives the new name
	''' only in the OK case.
	''' </summary>
	Public Function editHdInfo(ByRef shortName As String, ByVal myCollection As dendroCollection, ByRef yearUpdate As Boolean) As Boolean
		
		Me.shortId = shortName
		_decHdr = myCollection.decHeader
		originalSettings = ""
		If Not _decHdr Is Nothing Then
			' The snapshot is taken before tryUpdateStartAndEndYearOfHeader runs. Any header
			' change that call makes therefore counts as a change at the comparison below and is
			' undone on cancel.
			originalSettings = _decHdr.encodeAsKeyedInfo(True)
		End If
		
		If _decHdr Is Nothing Then Return False
		myCollection.tryUpdateStartAndEndYearOfHeader(yearUpdate)
		Me.Text = "Edit .rwl file header information of " & shortName
		Me.txtCollectionName.Text = shortName
		Call updateRWLFormFromDecHeader()
		' ShowDialog blocks until the form closes. Closing it with the window's close box leaves
		' pressedOK False, so that path is handled like Cancel.
		Me.ShowDialog()
		
		If pressedOK Then
			Dim newId As Boolean = False
			
			Dim newCollectionName As String = Trim(txtCollectionName.Text)
			
			newCollectionName = CleanInput(newCollectionName)
			
			' Example: with shortName "ABC" and a box holding " XYZ ", the cleaned name "XYZ"
			' replaces shortName. A blank box keeps the old name.
			If Not (newCollectionName = "") And Not (newCollectionName = shortName) Then
				shortName = newCollectionName
				newId = True
			End If
			editHdInfo = (newId OrElse Not (originalSettings = myCollection.decHeader.encodeAsKeyedInfo(True)))
			
		Else
			
			' The header is cleared and re-decoded from the snapshot. This is needed because
			' editFileProperties and Clear All write into the header before OK is pressed.
			If Not (originalSettings = "") Then
				'reset all parameter values to what they were before...
				myCollection.decHeader.clearPropertyvalues()
				myCollection.decHeader.decodeKeyedInfoAndComments(originalSettings)
			End If
			
		End If
	End Function
	
	Private Sub updateRWLFormFromDecHeader()
		With _decHdr
			txtSiteId.Text = .siteId
			txtSiteName.Text = .siteName
			txtCountry.Text = .country
			txtLatLong.Text = .LatLong
			txtElevation.Text = .elevation
			txtSpeciesCode.Text = .speciesCode
			txtSpeciesName.Text = .speciesName
			txtInvestigator.Text = .leadInvestigator
			' The range is shown only when the years differ. For example, 1850 and 1990 give "1850
			' - 1990", while equal years leave the label blank.
			lblYears.Text = IIf(Not .firstYear = .endYear, .firstYear & " - " & .endYear, "")
			' The comment box shows the encoding with False, not the True form used for the
			' snapshot.
			txtComment.Text = .encodeAsKeyedInfo(False)
		End With
	End Sub
	
	
	
	''' <summary>
	''' Trims and cuts each field to the same limits the Validating handlers enforce. Lat/long is
	''' shortened by compressLatLong instead of a fixed cut.
	''' </summary>
	Private Sub truncate()
		txtSiteId.Text = Mid(Trim(txtSiteId.Text), 1, 6)
		txtSiteName.Text = Mid(Trim(txtSiteName.Text), 1, 52)
		txtCountry.Text = Mid(Trim(txtCountry.Text), 1, 13)
		txtLatLong.Text = compressLatLong(txtLatLong.Text)
		txtElevation.Text = Mid(Trim(txtElevation.Text), 1, 5)
		txtSpeciesCode.Text = Mid(Trim(txtSpeciesCode.Text), 1, 4)
		txtSpeciesName.Text = Mid(Trim(txtSpeciesName.Text), 1, 18)
		txtInvestigator.Text = Mid(Trim(txtInvestigator.Text), 1, 63)
		txtComment.Text = stripTrailingEmptyLines(txtComment.Text)
		
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		pressedOK = False
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' Truncation runs before the copy, so the header receives the cut values. The comment box
		' is not copied back here.
		truncate()
		With _decHdr
			.siteId = txtSiteId.Text
			.siteName = txtSiteName.Text
			.country = txtCountry.Text
			.LatLong = txtLatLong.Text
			.elevation = txtElevation.Text
			.speciesCode = txtSpeciesCode.Text
			.speciesName = txtSpeciesName.Text
			.leadInvestigator = txtInvestigator.Text
		End With
		pressedOK = True
		Me.Close()
	End Sub
	
	Private Sub cmdClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearAll.Click
		' Only the header's RWL values are cleared. Cancel still restores them from the snapshot.
		_decHdr.clearRWLPropertyvalues()
		Call updateRWLFormFromDecHeader()
		
	End Sub
	
	''' <summary>
	''' Input of 10 characters or fewer after trimming is returned unchanged, keeping its case.
	''' Longer input is uppercased and reduced to digits and N, S, E and W. For example, "45.5N
	''' 12.3E" (11 characters) becomes "455N123E".
	''' </summary>
	Private Function compressLatLong(ByVal latlong As String) As String
		' remove all characters except digits, W, E, N, and S..
		Dim ch As String
		Dim i As Integer
		
		compressLatLong = ""
		latlong = Trim(latlong)
		
		If Len(latlong) <= 10 Then
			compressLatLong = latlong
			Exit Function
		End If
		latlong = UCase(latlong)
		
		For i = 1 To Len(latlong)
			ch = Mid(latlong, i, 1)
			If isDigit(ch) Or ch = "W" Or ch = "E" Or ch = "S" Or ch = "N" Then
				compressLatLong = compressLatLong & ch
			End If
		Next 
	End Function
	
	Private Sub frmEditHdInfo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
	End Sub
	
	Private Sub frmEditHdInfo_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		' Any error jumps to the label, so the re-entry guard is always reset.
		On Error GoTo Err_Renamed
		
		' This method ensures that the buttons stay positioned properly
		' when the form gets resized
		
		
		Static inUse As Boolean
		
		' Setting Me.Height below raises Resize again. The static flag stops that nested call from
		' running the layout.
		If inUse Then
			Exit Sub
		End If
		
		inUse = True
		
		' Below 470 by 370, for example when minimized, the layout is skipped.
		If Me.Width > 470 And Me.Height > 370 Then
			' only do something if the form is not minimized!
			cmdCancel.Top = Me.DisplayRectangle.Height - cmdCancel.Height - 20
			cmdCancel.Left = Me.DisplayRectangle.Width - cmdCancel.Width - 14
			
			cmdOK.Top = cmdCancel.Top
			cmdOK.Left = cmdCancel.Left - cmdOK.Width - 4
			
			cmdClearAll.Top = cmdOK.Top
			cmdEditProperties.Top = cmdOK.Top
			
			
			txtComment.Height = cmdCancel.Top - txtComment.Top - 7
			txtComment.Width = Me.DisplayRectangle.Width - txtComment.Left - 2 * SystemInformation.FrameBorderSize.Width
			
			' Snaps the form height so its bottom sits 20 pixels below the button row.
			Me.Height = SystemInformation.CaptionHeight + cmdOK.Top + cmdOK.Height + 20 + SystemInformation.FrameBorderSize.Height
		End If
Err_Renamed: 
		inUse = False
	End Sub
	
	Private Sub txtSiteId_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtSiteId.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		' Trailing spaces do not count toward the limit. Text over 6 characters is cut to 6, a
		' beep sounds, and Cancel keeps the focus in the box. For example, "ABCDEFG" becomes
		' "ABCDEF".
		If Len(RTrim(Me.txtSiteId.Text)) > 6 Then
			Me.txtSiteId.Text = VB.Left(txtSiteId.Text, 6)
			BeepNow()
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub txtSiteName_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtSiteName.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		If Len(RTrim(Me.txtSiteName.Text)) > 52 Then
			Me.txtSiteName.Text = VB.Left(txtSiteName.Text, 52)
			BeepNow()
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub txtCountry_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtCountry.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		If Len(RTrim(Me.txtCountry.Text)) > 13 Then
			Me.txtCountry.Text = VB.Left(txtCountry.Text, 13)
			BeepNow()
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub txtLatLong_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtLatLong.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim s As String = Trim(txtLatLong.Text)
		
		' Up to 10 characters are accepted as typed. Longer text is compressed and written back
		' even when the result fits; only a result over 11 characters is cut and blocks leaving
		' the box.
		If Len(s) <= 10 Then
			Exit Sub
		End If
		
		s = compressLatLong(s)
		If Len(s) > 11 Then
			s = Mid(s, 1, 11)
			BeepNow()
			Cancel = True
		End If
		txtLatLong.Text = s
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub txtElevation_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtElevation.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		If Len(RTrim(Me.txtElevation.Text)) > 5 Then
			Me.txtElevation.Text = VB.Left(txtElevation.Text, 5)
			BeepNow()
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub txtSpeciesCode_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtSpeciesCode.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		If Len(RTrim(Me.txtSpeciesCode.Text)) > 4 Then
			Me.txtSpeciesCode.Text = VB.Left(txtSpeciesCode.Text, 4)
			BeepNow()
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub txtSpeciesName_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtSpeciesName.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		If Len(RTrim(Me.txtSpeciesName.Text)) > 18 Then
			Me.txtSpeciesName.Text = VB.Left(txtSpeciesName.Text, 18)
			BeepNow()
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub txtInvestigator_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtInvestigator.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		If Len(RTrim(Me.txtInvestigator.Text)) > 63 Then
			Me.txtInvestigator.Text = VB.Left(txtInvestigator.Text, 63)
			BeepNow()
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub cmdEditProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditProperties.Click
		editFileProperties()
	End Sub
	
	''' <summary>
	''' The boxes are copied into the header untruncated, before the second dialog runs and whatever
	''' it returns. The boxes are refreshed only when that dialog returns True.
	''' </summary>
	Private Sub editFileProperties()
		' updates the decheader property field with the values in the form...
		With _decHdr
			
			.siteId = Me.txtSiteId.Text
			.siteName = Me.txtSiteName.Text
			.country = Me.txtCountry.Text
			.LatLong = Me.txtLatLong.Text
			.elevation = Me.txtElevation.Text
			.speciesCode = Me.txtSpeciesCode.Text
			.speciesName = Me.txtSpeciesName.Text
			.leadInvestigator = Me.txtInvestigator.Text
			
		End With
		' Updates the filepropertiesfor the currentCollection
		If frmEditMemberProperties.editFileProperties(shortId, _decHdr) Then
			'update the fields in this form
			Me.txtSiteId.Text = _decHdr.siteId
			Me.txtSiteName.Text = _decHdr.siteName
			Me.txtCountry.Text = _decHdr.country
			Me.txtLatLong.Text = _decHdr.LatLong
			Me.txtElevation.Text = _decHdr.elevation
			Me.txtSpeciesCode.Text = _decHdr.speciesCode
			Me.txtSpeciesName.Text = _decHdr.speciesName
			Me.txtInvestigator.Text = _decHdr.leadInvestigator
			Dim s As String = _decHdr.encodeAsKeyedInfo(False)
			Me.txtComment.Text = s
		End If
	End Sub
	
	''' <summary>
	''' Clicking into the comment box opens the properties editor instead of allowing direct typing.
	''' The box is then refilled from the header.
	''' </summary>
	Private Sub txtComment_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtComment.MouseDown
		editFileProperties()
	End Sub
End Class
