' Lists the antennas of a station picked from a combo box and lets the user add, edit and delete
' them. Stations come from DBManager when the form loads. Antennas are read and written through a
' CoreUIClient that each operation builds on the shared InstanceContext. Each list row keeps its
' AntennaMaster in Tag, which edit and delete read back. Edit and insert open frmAntennaEdit
' modally and change the list only after the service call returns True, then refresh the button
' states.
Imports System.ServiceModel
Imports RenleTro.Melrefen.Core

Public Class frmEditAntennas
    Inherits Form

#Region "Member Variables"
    ''' <summary>
    ''' Reset on load and set True after each successful edit, insert or delete.
    ''' </summary>
    Private mblnChanged As Boolean
    Private mblnImportLine As Boolean
    Private mStationMasters As List(Of RenleTro.Melrefen.Core.StationMaster) = Nothing       ' Stations present in DB
    Private mAntennaMasters As List(Of RenleTro.Melrefen.Core.AntennaMaster) = Nothing       ' Antennas at chosen station
    ''' <summary>
    ''' Nothing until a station is picked in the combo; it is matched by name there and passed to
    ''' the editor as StationConfig.
    ''' </summary>
    Private mSelectedStation As RenleTro.Melrefen.Core.StationMaster = Nothing
    Private mStrStation As String = String.Empty
    Private mLVColAntennaId As Integer
    Private mLVColSortId1 As Integer
#End Region

#Region "Constants"
    ''' <summary>
    ''' One callback context shared by every CoreUIClient this class creates.
    ''' </summary>
    Private Shared gWcfServiceContext As InstanceContext
#End Region

#Region "Constructors - Destructors"
    ''' <summary>
    ''' Runs once per application, before the first use of the class, so the callback context exists
    ''' before any client is built.
    ''' </summary>
    Shared Sub New()
        gWcfServiceContext = New InstanceContext(New CoreUICallbackHandler())
    End Sub
    Public Sub New()
        MyBase.New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub
#End Region

#Region "Overrides / Events"
    ''' <summary>
    ''' Only the station list is filled here; the antenna list stays empty until a station is
    ''' selected.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        mblnImportLine = False
        mblnChanged = False
        ' Get list of stations available
        LoadStations()
    End Sub

    ''' <summary>
    ''' Only names go into the combo, so the selection handler maps the chosen text back to a
    ''' StationMaster by comparing names.
    ''' </summary>
    Private Sub LoadStations()
        ' Load list of stations
        mStationMasters = DBManager.GetStationList()
        For Each station In mStationMasters
            cboStations.Items.Add(station.Name)
        Next
    End Sub

    ''' <summary>
    ''' Clearing first keeps rows from the previously chosen station from mixing in; a Nothing or
    ''' empty result leaves the list empty.
    ''' </summary>
    Private Sub LoadAntennas()
        Dim wcfClient As New CoreUIClient(gWcfServiceContext, App.Configuration.CoreEndpointName)
        lvwAntennas.Items.Clear()

        mAntennaMasters = wcfClient.GetAntennaMasterList(cboStations.Text)
        If mAntennaMasters IsNot Nothing AndAlso mAntennaMasters.Count > 0 Then
            For Each antenna In mAntennaMasters
                ' Add list view item
                Dim strItems() As String = {antenna.AntennaID.ToString(),
                                            antenna.RFIDAntenna.ToString(),
                                            antenna.TxPower.ToString(),
                                            antenna.RxSensitivity.ToString(),
                                            antenna.PortalName}
                ' The row's Tag carries the AntennaMaster itself, which EditAntenna and
                ' DeleteAntenna cast back instead of parsing the text.
                Dim itemNew As New ListViewItem(strItems) With {
                    .Tag = antenna
                }
                lvwAntennas.Items.Add(itemNew)
            Next
        End If
        ' Clearing the list drops any selection, so Edit and Delete are disabled again here.
        UpdateMenuOptions()
    End Sub

    Private Sub UpdateMenuOptions()
        ' Edit and Delete act on a selected row; New does not depend on the selection.
        Dim blnEnabled As Boolean = lvwAntennas.SelectedItems.Count > 0
        btnEdit.Enabled = blnEnabled
        btnDelete.Enabled = blnEnabled
    End Sub
    ''' <summary>
    ''' Returns True only when the dialog closes with OK and the service accepts the update; with
    ''' multiple selection, only the first selected row is edited.
    ''' </summary>
    Private Function EditAntenna() As Boolean
        If lvwAntennas.SelectedItems.Count = 0 Then
            Return False
        End If
        Dim objLVItem As ListViewItem = lvwAntennas.SelectedItems(0)
        Dim currentAntenna As AntennaMaster = CType(objLVItem.Tag, AntennaMaster)
        Dim wcfClient As New CoreUIClient(gWcfServiceContext, App.Configuration.CoreEndpointName)
        Dim blnUpdated As Boolean = False
        If currentAntenna Is Nothing Then
            Return False
        End If

        ' The editor gets the antenna list cached by the last LoadAntennas, whereas InsertAntenna
        ' fetches a fresh one.
        Using antennaEditor As New frmAntennaEdit(currentAntenna, cboStations.Text,
                                                      mAntennaMasters)
            antennaEditor.StationConfig = mSelectedStation
            If antennaEditor.ShowDialog() <> DialogResult.OK Then
                Return False
            End If

            currentAntenna = antennaEditor.AntennaConfig
            antennaEditor.StationConfig = mSelectedStation
            ' The row text is rewritten by column index, in the same order LoadAntennas builds it,
            ' and only after the service confirms; on False the row keeps its old values.
            If wcfClient.UpdateAntennaMaster(currentAntenna) Then
                objLVItem.SubItems(0).Text = currentAntenna.AntennaID.ToString()
                objLVItem.SubItems(1).Text = currentAntenna.RFIDAntenna.ToString()
                objLVItem.SubItems(2).Text = currentAntenna.TxPower.ToString()
                objLVItem.SubItems(3).Text = currentAntenna.RxSensitivity.ToString()
                mblnChanged = True
                ' Update menu options
                UpdateMenuOptions()
                blnUpdated = True
            End If
        End Using

        Return blnUpdated
    End Function
    ''' <summary>
    ''' Returns True only when the dialog closes with OK and the service accepts the new antenna;
    ''' the editor starts with no antenna.
    ''' </summary>
    Private Function InsertAntenna() As Boolean
        Dim blnAdded As Boolean = False
        Dim wcfClient As New CoreUIClient(gWcfServiceContext, App.Configuration.CoreEndpointName)
        Using antennaEditor As New frmAntennaEdit(Nothing, cboStations.Text,
                                                  wcfClient.GetAntennaMasterList(cboStations.Text))
            antennaEditor.AntennaConfig = Nothing
            antennaEditor.StationConfig = mSelectedStation
            If antennaEditor.ShowDialog() <> DialogResult.OK Then
                Return False
            End If
            Dim currentAntenna = antennaEditor.AntennaConfig
            If wcfClient.InsertAntennaMaster(currentAntenna) Then
                Dim strItems() As String = {currentAntenna.AntennaID.ToString(),
                                            currentAntenna.RFIDAntenna.ToString(),
                                            currentAntenna.TxPower.ToString(),
                                            currentAntenna.RxSensitivity.ToString(),
                                            currentAntenna.PortalName
                                           }
                Dim antenna As New ListViewItem(strItems)
                antenna.Tag = currentAntenna

                ' The new row goes at the end: with 3 rows it is inserted at index 3 and then
                ' selected and scrolled into view.
                Dim nInsert As Integer = lvwAntennas.Items.Count
                lvwAntennas.Items.Insert(nInsert, antenna)
                SetListCurrentLine(nInsert)
                mblnChanged = True
                UpdateMenuOptions()
                blnAdded = True
            End If
        End Using
        Return blnAdded
    End Function
    Private Function DeleteAntenna() As Boolean
        If lvwAntennas.SelectedItems.Count = 0 Then
            Return False
        End If
        ' The index is taken before removal so the row that moves up into that place can be
        ' selected afterwards.
        Dim nLine As Integer = lvwAntennas.SelectedItems(0).Index
        Dim currentAntenna As AntennaMaster = TryCast(lvwAntennas.Items(nLine).Tag, AntennaMaster)
        Dim wcfClient As New CoreUIClient(gWcfServiceContext, App.Configuration.CoreEndpointName)
        Dim blnDeleted As Boolean = False
        If currentAntenna Is Nothing Then
            Return False
        End If

        ' Nothing is deleted unless the user answers Yes; the service removes the antenna by
        ' station name and antenna ID.
        If (MessageBox.Show(
                String.Format("Delete Antenna '{0}'?", currentAntenna.AntennaID.ToString()),
                "Delete Antenna?", MessageBoxButtons.YesNo,
                MessageBoxIcon.Question) = DialogResult.Yes) Then
            If wcfClient.DeleteAntennaMaster(cboStations.Text, currentAntenna.AntennaID) Then
                lvwAntennas.Items(nLine).Remove()
                SetListCurrentLine(nLine)
                mblnChanged = True
                UpdateMenuOptions()
                blnDeleted = True
            End If
        End If

        Return blnDeleted
    End Function

    ''' <summary>
    ''' Clamps the index to the last row: deleting index 2 of 3 rows leaves 2 rows, so 2 becomes 1
    ''' and the new last row is selected. When the list is empty the index becomes -1 and nothing is
    ''' selected.
    ''' </summary>
    Private Sub SetListCurrentLine(nLine As Integer)
        If nLine >= lvwAntennas.Items.Count - 1 Then
            nLine = lvwAntennas.Items.Count - 1
        End If
        If nLine >= 0 Then
            lvwAntennas.Items(nLine).EnsureVisible()
            lvwAntennas.Items(nLine).Selected = True
            lvwAntennas.Items(nLine).Focused = True
        End If
    End Sub
#End Region

#Region "Control Events"
    Private Sub cboStations_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboStations.SelectedIndexChanged
        ' Guards the handler when the combo has no items.
        If cboStations Is Nothing OrElse cboStations.Items.Count <= 0 Then
            Return
        End If
        ' The loop does not stop at a match, so the last station with that name wins; with no
        ' match, the previous selection stays.
        For Each station In mStationMasters
            If cboStations.Text = station.Name Then
                mSelectedStation = station
            End If
        Next
        ' The group box Tag holds a format string whose {0} is replaced by the station name.
        gbxStations.Text = String.Format(gbxStations.Tag.ToString(), cboStations.Text)
        LoadAntennas()
        UpdateMenuOptions()
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        EditAntenna()
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        InsertAntenna()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeleteAntenna()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub lvwAntennas_KeyDown(sender As Object, e As KeyEventArgs) Handles lvwAntennas.KeyDown
        ' The keys mirror the buttons but bypass their Enabled state; EditAntenna and
        ' DeleteAntenna return early themselves when no row is selected.
        Select Case e.KeyCode
            Case Keys.Enter
                EditAntenna()
                ' Suppress system beep
                e.SuppressKeyPress = True
            Case Keys.Insert
                InsertAntenna()
            Case Keys.Delete
                DeleteAntenna()
        End Select
    End Sub

    Private Sub lvwAntennas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwAntennas.SelectedIndexChanged
        ' A cleared selection disables Edit and Delete again.
        UpdateMenuOptions()
    End Sub
#End Region

End Class
