' Looks up the observation history of one tagged item by serial number and shows it in a grid,
' newest first. The search builds a CabinetTrk128 tag from the type and filter combo boxes, the
' year, the day-of-year and the serial text. It turns that tag into a URI string and asks the core
' client control for the observations recorded under it. Each observation becomes a row in the
' TagData table, and the grid is bound to that table. Two busy flags stop a search from starting
' while another is running, and the clear button empties the table and the serial box.
Imports DrabeVia.Melrefen.TagStructure
Imports RenleTro.Logger
Imports RenleTro.RFID.EPCglobal.TDS
Imports RenleTro.Melrefen.Core
Imports RenleTro.Threading
Imports RenleTro.Windows.Forms

Public Class FrmReport
    Private _SearchSNTable As dsTagData.TagDataDataTable
    Private _RetrievedDataset As dsTagData
    ''' <summary>
    ''' Set and reset by the search button handler around the whole search.
    ''' </summary>
    Private _ThreadBusy1 As Boolean = False
    ''' <summary>
    ''' Set and reset inside HandleSNSubmission itself, so the method also refuses to re-enter when
    ''' it is called from somewhere else.
    ''' </summary>
    Private _ThreadBusy2 As Boolean = False
    Private _coreCtrl As CoreClientControl
    Private _source As String = "Visibility"
    Private _ControlAppClosing As Boolean = False

    Public Sub New(ByVal CoreCtrl As CoreClientControl)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cbFilter.SelectedItem = "None"
        ' The default "POS TCN" maps to the Listing tag type in HandleSNSubmission.
        cbType.SelectedItem = "POS TCN"
        _coreCtrl = CoreCtrl

        ' The grid stays bound to this one dataset instance. Every later search and clear works on
        ' its TagData table in place, so replacing the dataset would leave the grid showing stale
        ' data.
        _RetrievedDataset = New dsTagData
        gcReportList.DataSource = _RetrievedDataset
        gcReportList.DataMember = "TagData"

    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' MyBase.OnLoad raises the Load event, so the full-screen setup runs after any Load
        ' handlers.
        ControlApp.ConfigureFullScreenForm(Me)

    End Sub

    Protected Sub HandleSNSubmission()
        Try
            If (Not _ThreadBusy2) Then
                ' When the core control is missing or stopped, only a message is shown, and
                ' earlier results stay on screen.
                If (_coreCtrl IsNot Nothing AndAlso _coreCtrl.IsRunning) Then
                    _ThreadBusy2 = True
                    ' Old results are cleared before any parsing, so a failed search leaves an
                    ' empty grid. AcceptChanges leaves the table with no pending deletions.
                    _RetrievedDataset.TagData.Clear()
                    _RetrievedDataset.TagData.AcceptChanges()

                    Dim CabType As Byte = 0
                    ' The combo labels don't match the tag type names one to one. "POS TCN"
                    ' selects Listing, while "Listing" and any unknown label select ListingSold.
                    Select Case CStr(cbType.SelectedItem)
                        Case "None"
                            CabType = CabinetTrk128.Tag_Type.None
                        Case "Manufacturing"
                            CabType = CabinetTrk128.Tag_Type.Manufactured
                        Case "Inventory"
                            CabType = CabinetTrk128.Tag_Type.Inventory
                        Case "POS TCN"
                            CabType = CabinetTrk128.Tag_Type.Listing
                        Case "Scanning"
                            CabType = CabinetTrk128.Tag_Type.Scanned
                        Case "Listing"
                            CabType = CabinetTrk128.Tag_Type.ListingSold
                        Case Else
                            CabType = CabinetTrk128.Tag_Type.ListingSold
                    End Select
                    Dim Filter As Byte = 0
                    ' Any unknown filter label falls back to None.
                    Select Case CStr(cbFilter.SelectedItem)
                        Case "None"
                            Filter = CabinetTrk128.FilterValues.None
                        Case "S/N Only"
                            Filter = CabinetTrk128.FilterValues.ID_Only
                        Case "S/N +"
                            Filter = CabinetTrk128.FilterValues.ID_Plus
                        Case Else
                            Filter = CabinetTrk128.FilterValues.None
                    End Select

                    Dim SN As String = Me.txtSN.Text
                    Dim CertYear As String = Me.txtYear.Text
                    ' CUShort throws on empty, non-numeric or out-of-range text (above 65535), and
                    ' so does the year conversion below. The catch logs the error and shows it.
                    Dim CaDOY As UShort = CUShort(Me.txtDOY.Text)

                    Dim Cabinet As New CabinetTrk128(CType(Filter, CabinetTrk128.FilterValues), CType(CabType, CabinetTrk128.Tag_Type), CUShort(CertYear), CaDOY, SN)
                    ' The tag URI string is the key the server lookup uses.
                    Dim EPC As String = Cabinet.GetTagUriString
                    Dim Response As ObservationLogListResponse = Nothing
                    Dim ObservationList As New List(Of Observation)
                    Dim RowList As New List(Of dsTagData.TagDataRow)

                    Dim inc As Integer = 1

                    ' When the lookup returns False, the list stays empty and the grid simply
                    ' shows no rows, with no message.
                    If _coreCtrl.GetObservationByEPC(EPC, Response) Then
                        For Each o In Response.ObservationList
                            ObservationList.Add(o)
                        Next
                    End If

                    ' An ascending sort by time followed by Reverse gives newest first. For
                    ' example, times 09:00, 11:00 and 10:00 end up as 11:00, 10:00, 09:00.
                    ObservationList.Sort(Function(x As Observation, y As Observation) x.ObservationTime.CompareTo(y.ObservationTime))
                    ObservationList.Reverse()

                    For Each obs In ObservationList
                        Dim ObservationType As String = GetTypeName(obs.ObsTypeAsString)
                        Dim row As dsTagData.TagDataRow = _RetrievedDataset.TagData.NewTagDataRow
                        ' The Id is 1-based in display order, so Id 1 is always the newest
                        ' observation.
                        row._Id = inc
                        row.SerialNbr = SN
                        row.Station = obs.StationName
                        row.ObsType = ObservationType
                        ' In VB, comparing with Nothing tests for the type's default value, so a
                        ' default Antenna or RSSI shows as an empty cell.
                        If (obs.Antenna = Nothing) Then
                            row.Antenna = ""
                        Else
                            row.Antenna = obs.Antenna
                        End If
                        If (obs.RSSI = Nothing) Then
                            row.RSSI = ""
                        Else
                            row.RSSI = obs.RSSI
                        End If
                        row.Timestamp = obs.ObservationTime
                        row.EndEdit()
                        RowList.Add(row)
                        inc += 1
                    Next

                    ' The rows are only added after every row has been built. The AcceptChanges
                    ' call below then marks them unchanged rather than added.
                    For Each row In RowList
                        _RetrievedDataset.TagData.AddTagDataRow(row)
                    Next
                    _RetrievedDataset.TagData.AcceptChanges()
                Else
                    BigMessageBox.Show("Cannot communicate with SPACES 2020 Server." & vbCrLf & "Please restart SPACES / SPACES Maintenance Client.", "Visibility Client", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.ErrorAlert, "[{Visibility}] Error during SN Submission", ex)
            BigMessageBox.Show(ex.Message, "Visibility Client", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
        End Try

        ' This sits outside the Try, so the flag is cleared after a failed search too.
        _ThreadBusy2 = False

    End Sub

    ''' <summary>
    ''' Maps a server observation type to its display label. For example, "CP-Listing" becomes "Pad
    ''' &amp; Payor", "Listing-Sold" becomes "Sold", and "Do-Not-Sell" or any unknown type becomes
    ''' "Listing".
    ''' </summary>
    Private Function GetTypeName(ByVal type As String) As String
        Dim typeName As String = ""
        Select Case type
            Case "Listing"
                typeName = "Listing"
            Case "CP-Listing"
                typeName = "Pad & Payor"
            Case "Inventory"
                typeName = "Inventory"
            Case "Scanning"
                typeName = "Scanning"
            Case "Manufacturing"
                typeName = "Manufacturing"
            Case "Do-Not-Sell"
                typeName = "Listing"
            Case "Listing-Sold"
                typeName = "Sold"
            Case Else
                typeName = "Listing"
        End Select
        Return typeName
    End Function

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' When the form is shown with ShowDialog, setting DialogResult closes it.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        If (Not _ThreadBusy1) Then
            _ThreadBusy1 = True
            HandleSNSubmission()
            _ThreadBusy1 = False
        End If
    End Sub

    Private Sub btnClearScreen_Click(sender As Object, e As EventArgs) Handles btnClearScreen.Click
        ' Only the results and the serial box are cleared. The year, the day-of-year and the combo
        ' choices keep their values for the next search.
        Me._RetrievedDataset.TagData.Clear()
        Me._RetrievedDataset.TagData.AcceptChanges()
        Me.txtSN.Text = ""
    End Sub

End Class
