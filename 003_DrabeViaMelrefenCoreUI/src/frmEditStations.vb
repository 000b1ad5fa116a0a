Imports RenleTro.Melrefen.Core

''' <summary> Form for editing the Rly Stations </summary>
Partial Public Class frmEditStations

	' Flag used to indicate that Station Configs have been changed
	Private mStnConfigChanged As Boolean

	' Flag used to indicate that Station View Order has been changed
	Private mStnViewOrderChanged As Boolean

	' Saved copy of mouse coords, used to detect row dragging
	Private mSavedMouseX As Integer
	Private mSavedMouseY As Integer

#Region " Properties "
	''' <summary>  Property returning flag for change to any Stn Config </summary>
	Public ReadOnly Property StnConfigChanged() As Boolean
		Get
			Return mStnConfigChanged
		End Get
	End Property

	''' <summary> Property returning flag for change to Stn View Order </summary>
	Public ReadOnly Property StnViewOrderChanged() As Boolean
		Get
			' Set only while the form closes, so this reads False until then.
			Return mStnViewOrderChanged
		End Get
	End Property

	''' <summary> Property returning flag for change to any Stn Config or View Order </summary>
	Public ReadOnly Property AnyChange() As Boolean
		Get
			' Close returns DialogResult.Cancel, so callers learn of changes only through these
			' flags.
			Return mStnConfigChanged Or mStnViewOrderChanged
		End Get
	End Property
#End Region


#Region " Form Overrides  - OnLoad, OnFormClosed "
	''' <summary>  Load Relay Stations on form load </summary>
	Protected Overrides Sub OnLoad(ByVal e As EventArgs)
		MyBase.OnLoad(e)
		' Reset the flags so they report only changes made since this load.
		mStnConfigChanged = False
		mStnViewOrderChanged = False

		'   Load the station list into the list view
		LoadStationList()
	End Sub

	''' <summary>  Save the station view order configuration in app profile if required </summary>
	Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
		MyBase.OnFormClosed(e)

		' Save the station view order configuration in app profile if required
		SaveViewOrderConfiguration()
	End Sub
#End Region 

#Region " Data Grid Event Handlers "
	''' <summary> Respond to a row being selected in the grid </summary>
	Private Sub LvwStations_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwStations.SelectedIndexChanged
		' Enable or disable the context menu options and form buttons
		SetupContextMenu()
	End Sub
	''' <summary>  Save the mouse coordinates when it goes up to detect double-clicking </summary>
	Private Sub LvwStationsMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvwStations.MouseUp
		mSavedMouseX = e.X
		mSavedMouseY = e.Y
	End Sub
	''' <summary> Respond to double-clicking of a grid cell </summary>
	Private Sub LvwStationsDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvwStations.DoubleClick
		' DoubleClick gives no coordinates, so the point saved by the last MouseUp is used.
		If lvwStations.HitTest(mSavedMouseX, mSavedMouseY) IsNot Nothing Then
			EditStation()
		End If
	End Sub

	''' <summary> Respond to key press in the grid </summary>
	Private Sub LvwStationsKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvwStations.KeyDown
		Select Case e.KeyCode
			Case Keys.Enter 'Edit selected station
				EditStation()
				' Stop the Enter keystroke from being processed any further by the list view.
				e.SuppressKeyPress = True
			Case Keys.Insert 'Add new station
				NewStation()
			Case Keys.Delete 'Delete selected station
				DeleteStation()
			Case Keys.Up 'User wants to move selected station "Up" the list
				' Only Shift+Up reorders. Plain Up falls through to the list view's normal
				' selection move.
				If (e.Modifiers And Keys.Shift) <> 0 Then
					MoveStationUp()
					' Suppress the key so the list view does not also move the selection after the
					' swap.
					e.SuppressKeyPress = True
				End If
			Case Keys.Down 'User wants to move selected station "Down" the list
				If (e.Modifiers And Keys.Shift) <> 0 Then
					MoveStationDown()
					e.SuppressKeyPress = True
				End If
		End Select
	End Sub
#End Region 

#Region " Button Event Handlers "
	''' <summary>  Edit the currently selected Station Config </summary>
	Private Sub BtnEditClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
		EditStation()
	End Sub
	''' <summary> Add a new Station Config </summary>
	Private Sub BtnNewClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
		NewStation()
	End Sub
	''' <summary> Delete the currently selected Station Config </summary>
	Private Sub BtnDeleteClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
		DeleteStation()
	End Sub
	''' <summary> Move currently selected Station Config "Up" the list </summary>
	Private Sub BtnMoveUpClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnMoveUp.Click
		MoveStationUp()
	End Sub
	''' <summary> Move currently selected Station Config "Down" the list </summary>
	Private Sub BtnMoveDownClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnMoveDown.Click
		MoveStationDown()
	End Sub
#End Region

#Region " Context Menu Handlers "

	''' <summary> Prepare the context menu - only change enabling when showing a popup menu </summary>
	Private Sub MnuStationGridOpening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuStationGrid.Opening
		' Get the flag for station(s) selected
		Dim StationsSelected As Boolean = lvwStations.SelectedItems.Count > 0

		' Edit and Delete are only enabled if the buttons are enabled
		cmiEdit.Enabled = btnEdit.Enabled

		' New is always enabled
		cmiNew.Enabled = True

		' Set Delete menu item
		cmiDelete.Enabled = StationsSelected

		' Set Enabled / Disabled menu item
		cmiEnabled.Enabled = StationsSelected
		' This item is always hidden, so the Enabled setting above has no visible effect.
		cmiEnabled.Visible = False

		' Set Move Up and Move Down menu items
		If StationsSelected Then
			' Enable Move Up if the selected station is not at the top
			Dim i As Integer = lvwStations.SelectedItems(0).Index
			cmiMoveUp.Enabled = i > 0

			' Enable Move Down if the selected station is not at the bottom
			cmiMoveDown.Enabled = i < lvwStations.Items.Count - 1
		Else
			cmiMoveUp.Enabled = False
			cmiMoveDown.Enabled = False
		End If
	End Sub

	''' <summary> Respond to context menu item - Edit </summary>
	Private Sub CmiEditClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmiEdit.Click
		EditStation()
	End Sub

	''' <summary> Respond to context menu item - New </summary>
	Private Sub CmiNewClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmiNew.Click
		NewStation()
	End Sub

	''' <summary> Respond to context menu item - Delete </summary>
	Private Sub CmiDeleteClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmiDelete.Click
		DeleteStation()
	End Sub

	''' <summary> Respond to context menu item - Move Up </summary>
	Private Sub CmiMoveUpClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmiMoveUp.Click
		MoveStationUp()
	End Sub

	''' <summary> Respond to context menu item - Move Down </summary>
	Private Sub CmiMoveDownClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiMoveDown.Click
		MoveStationDown()
	End Sub
#End Region

	' Respond to Close button
	Private Sub BtnCloseClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	''' <summary> Load the Relay station List into the Station List view </summary>
	Private Sub LoadStationList()
		'   Get the list of Stations from the Database.
		Dim stnList As List(Of StationMaster) = DBManager.GetStationList()

		' unsorted list to compare to saved view
		Dim lstUnsorted As New List(Of String)(App.Configuration.StationViewOrder.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries))

		' Find all the station names in the unsorted list
		For Each stnName As String In lstUnsorted
			' See if the station name is in the database. If so move it to the sorted list
			For Each sm As StationMaster In stnList
				' A name repeated in the saved order matches only once, because the first match
				' removes the station from stnList. An empty saved order leaves every station in
				' database order.
				If sm.Name = stnName Then
					' Name found, remove it from the unsorted list and add it to the sorted list view
					stnList.Remove(sm)

					lvwStations.Items.Add(BuildLVI(sm))
					' The matched station was just removed from stnList, so this Exit For must
					' stay. Carrying on through a List changed mid-enumeration throws
					' InvalidOperationException.
					Exit For
				End If
			Next
		Next

		' Any station IDs remaining in unsorted list do not exist anymore. These will not be added
		' back to the station list. If they are re-introduced they will be added at the end

		' Add any new stations to the end of the sorted list
		For Each rs As StationMaster In stnList
			' Stations missing from the saved order are appended in the order the database
			' returned them.
			lvwStations.Items.Add(BuildLVI(rs))
		Next

		' Set state of move buttons
		SetupContextMenu()
	End Sub

	' Build a ListViewItem entry from a station Config
	Private Function BuildLVI(ByVal stnConfig As StationMaster) As ListViewItem

		' Subitem order must match the column order Name, Description, IP Address, because
		' EditStation writes subitems 0 to 2 by position. Tag carries the StationMaster read by
		' DeleteStation and SaveViewOrderConfiguration.
		Return New ListViewItem(New String() {stnConfig.Name, stnConfig.Description, stnConfig.IPAddress}) With {.Tag = stnConfig}
	End Function

#Region "Add, Edit, Delete, Move Station functions"

	' Set the buttons and context depending upon whether 1 Config is selected or not
	Private Sub SetupContextMenu()
		'  Get the flag for station(s) selected
		Dim stnsSelected As Boolean = lvwStations.SelectedItems.Count > 0

		' Set state of buttons
		btnEdit.Enabled = stnsSelected
		btnNew.Enabled = True
		btnDelete.Enabled = stnsSelected
			
		' Set Move Up and Move Down buttons
		If stnsSelected Then
			' Enable Move Up if the selected station is not at the top
			btnMoveUp.Enabled = lvwStations.SelectedItems(0).Index > 0

			' Enable Move Down if the selected station is not at the bottom
			btnMoveDown.Enabled = lvwStations.SelectedItems(0).Index < lvwStations.Items.Count - 1
		Else
			btnMoveUp.Enabled = False
			btnMoveDown.Enabled = False
		End If
	End Sub

	''' <summary> Edit the currently selected station </summary>
	Private Function EditStation() As Boolean

		' Edit the selected station
		If lvwStations.SelectedItems.Count = 0 Then Return False

		Dim selLVI As ListViewItem = lvwStations.SelectedItems(0)
		' The station is found again in the database by its displayed name, so the edit starts
		' from the stored record.
		Dim selStnName As String = selLVI.SubItems(0).Text

		'  Get the station config from the Database by name
		Dim selStn As StationMaster = GetStationByName(selStnName)

		' Nothing is edited if no station with that name is returned from the database.
		If selStn Is Nothing Then Return False

		Dim retVal As Boolean = False
		Using frm As New frmEditStation(selStn, DBManager.GetStationList())
			' Edit the station
			If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
				selStn = frm.StnConfig
				' Try to update the selected station
				If DBManager.UpdateStation(selStn) Then
					selLVI.SubItems(0).Text = selStn.Name
					selLVI.SubItems(1).Text = selStn.Description
					selLVI.SubItems(2).Text = selStn.IPAddress
					mStnConfigChanged = True

					' Set state of buttons
					SetupContextMenu()

					retVal = True
				End If
			End If
		End Using

		Return retVal
	End Function

	''' <summary> Add a new station to the end of the list  </summary>
	Private Function NewStation() As Boolean

		Dim retVal As Boolean = False
		Using frm As New frmEditStation(Nothing, DBManager.GetStationList())
			frm.StnConfig = Nothing
			If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
				' If station added to DB, add station to list view
				Dim newStn As StationMaster = frm.StnConfig

				' Always insert at end
				Dim newPosn As Integer = lvwStations.Items.Count
				' Position equals the current item count, i.e. the end. With 3 rows the new
				' station gets position 3.
				If DBManager.AddStation(newStn, newPosn) Then
					Dim lstViewItem As ListViewItem = BuildLVI(newStn)

					newPosn = lvwStations.Items.Count
					lvwStations.Items.Insert(newPosn, lstViewItem)
					EnsureVisibleSelected(newPosn)
					mStnConfigChanged = True

					' Set state of buttons
					SetupContextMenu()

					retVal = True

				End If
			End If
		End Using
		Return retVal
	End Function

	''' <summary> Delete the currently selected relay from the grid </summary>
	Private Function DeleteStation() As Boolean

		If lvwStations.SelectedItems.Count = 0 Then Return False
		'  Delete the selected relay from DB
		Dim selIndex As Integer = lvwStations.SelectedItems(0).Index

		Dim rs As StationMaster = TryCast(lvwStations.Items(selIndex).Tag, StationMaster)
		If rs Is Nothing Then Return False

		Dim retVal As Boolean = False

		' Only an explicit Yes continues; any other answer returns False without touching the
		' database.
		If MessageBox.Show(String.Format("Are you sure you want to delete station configuration for""{0}"" ?", rs.Name), "Delete Relay Station Configuration", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Return retVal

		If DBManager.DeleteStation(rs.Name) Then

			'  The relay was deleted from DB - now remove it from the list view
			lvwStations.Items(selIndex).Remove()

			' After the removal, selIndex refers to the row that followed the deleted one.
			' Deleting the last of 5 rows (index 4) leaves 4 rows, and the selection is clamped to
			' index 3.
			EnsureVisibleSelected(selIndex)

			mStnConfigChanged = True

			' Set state of buttons
			SetupContextMenu()

			retVal = True
		End If

		Return retVal
	End Function

	'  Ensure a selected row is visible - always leave at least 1 row selected
	Private Sub EnsureVisibleSelected(ByVal stnIndex As Integer)
		' Clamp to the last row. On an empty list this gives -1, and the check below then selects
		' nothing.
		If stnIndex >= lvwStations.Items.Count - 1 Then stnIndex = lvwStations.Items.Count - 1
		If stnIndex >= 0 Then
			lvwStations.Items(stnIndex).EnsureVisible()
			lvwStations.Items(stnIndex).Selected = True
			lvwStations.Items(stnIndex).Focused = True
		End If
	End Sub

	''' <summary> Move the currently selected Station up the list  </summary>
	Private Function MoveStationUp() As Boolean
		' If nothing selected, just return
		If lvwStations.SelectedItems.Count = 0 Then Return False

		Dim stnIndex As Integer = lvwStations.SelectedItems(0).Index

		' Station is already at beginning of list
		If stnIndex <= 0 Then Return False

		SwapStations(stnIndex, stnIndex - 1)

		' Set state of buttons
		SetupContextMenu()

		Return True
	End Function

	''' <summary> Move the currently selected Station down the list  </summary>
	Private Function MoveStationDown() As Boolean
		' If nothing selected or at end of list, just return
		If lvwStations.SelectedItems.Count = 0 Then Return False

		Dim stnIndex As Integer = lvwStations.SelectedItems(0).Index

		' The station is already last in the list.
		If stnIndex >= lvwStations.Items.Count - 1 Then Return False

		SwapStations(stnIndex, stnIndex + 1)

		' Set state of buttons
		SetupContextMenu()

		Return True
	End Function

	' Swap 2 Relay Stations. The station at index1 will eventually be swapped with the station at index2
	Private Function SwapStations(ByVal index1 As Integer, ByVal index2 As Integer) As Boolean

		' Negative indexes are not checked here. MoveStationUp and MoveStationDown only pass
		' adjacent indexes already checked against both ends.
		If index1 >= lvwStations.Items.Count Then Return False
		If index2 >= lvwStations.Items.Count Then Return False

		' This is the position the selected station moves to, taken before the indexes are
		' ordered, so the view scrolls to the moved row.
		Dim origIndex As Integer = index2

		' Swap the indexes if the later index refers to an earlier station
		If index2 < index1 Then
			Dim t As Integer = index1
			index1 = index2
			index2 = t
		End If

		Dim lvi1 As ListViewItem = lvwStations.Items(index1)
		Dim lvi2 As ListViewItem = lvwStations.Items(index2)

		Me.SuspendLayout()
		' Remove the higher index first so that index1 still points at the same item. For example,
		' moving 3 up gives index1=2 and index2=3: remove 3, then 2.
		lvwStations.Items.RemoveAt(index2)
		lvwStations.Items.RemoveAt(index1)
		' Insert at the lower index first so that index2 is valid again for the second insert. The
		' old item at index2 now sits at index1.
		lvwStations.Items.Insert(index1, lvi2)
		lvwStations.Items.Insert(index2, lvi1)

		lvwStations.Items(origIndex).EnsureVisible()
		Me.ResumeLayout()

		Return True
	End Function
#End Region

	''' <summary>  Save the relay station view order for this computer, if there has been a change </summary>
	Private Function SaveViewOrderConfiguration() As Boolean
		' Recreate the comma separated list
		Dim lstSorted As New List(Of String)
		Dim newOrder As String

		For Each lvi As ListViewItem In lvwStations.Items
			Dim staMst As StationMaster = TryCast(lvi.Tag, StationMaster)
			' Rows without a StationMaster tag are left out of the saved order.
			If staMst IsNot Nothing Then lstSorted.Add(staMst.Name)

		Next

		newOrder = String.Join(",", lstSorted.ToArray)
		' The configuration is written and the flag set only when the joined names differ from the
		' stored string, e.g. "A,B,C" versus "B,A,C".
		If newOrder <> App.Configuration.StationViewOrder Then
			App.Configuration.StationViewOrder = newOrder
			mStnViewOrderChanged = True
		End If

		Return True
	End Function

	''' <summary>  Get a specific relay station by name </summary>
	Private Function GetStationByName(ByVal stnName As String) As StationMaster

		Dim stnList As List(Of StationMaster) = DBManager.GetStationList()

		For Each rs As StationMaster In stnList
			If rs.Name = stnName Then Return rs
		Next rs

		Return Nothing
	End Function

End Class
