' Serializable record for one person: a badge type, a main and a temporary tag (EPC, TID and init
' date each), name, status, timestamps, two Short flags and a company name. Clone gives a
' field-by-field copy, and ToString prints every field.
Imports System.Runtime.Serialization
Imports DrabeVia.Melrefen.TagStructure

''' <summary>
''' Holder for EntryExit list parameters
''' </summary>
<Serializable()>
<DataContract()>
Public Class Personnel
    <DataMember()> Public RecID As Integer
    <DataMember()> Public BadgeType As Integer
    <DataMember()> Public TagEPC As String
    <DataMember()> Public TagTID As String
    <DataMember()> Public TagInitDate As Date
    <DataMember()> Public TempTagEPC As String
    <DataMember()> Public TempTagTID As String
    <DataMember()> Public TempTagInitDate As Date
    <DataMember()> Public FirstName As String
    <DataMember()> Public LastName As String
    <DataMember()> Public Status As String
    <DataMember()> Public TimeStamp As Date
    <DataMember()> Public OnSite As Short
    <DataMember()> Public GateScanTime As Date
    <DataMember()> Public SentToCloud As Short
    <DataMember()> Public CompanyName As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Every field is a value type or an immutable String, so this member-wise copy is fully
    ''' independent of the source; a field added to the class must also be added here and to
    ''' ToString.
    ''' </summary>
    Public Function Clone() As Personnel
        Dim Val As New Personnel

        Val.RecID = RecID
        Val.BadgeType = BadgeType
        Val.TagEPC = TagEPC
        Val.TagTID = TagTID
        Val.TagInitDate = TagInitDate
        Val.TempTagEPC = TempTagEPC
        Val.TempTagTID = TempTagTID
        Val.TempTagInitDate = TempTagInitDate
        Val.FirstName = FirstName
        Val.LastName = LastName
        Val.Status = Status
        Val.TimeStamp = TimeStamp
        Val.OnSite = OnSite
        Val.GateScanTime = GateScanTime
        Val.SentToCloud = SentToCloud
        Val.CompanyName = CompanyName

        Return Val
    End Function

    Public Overrides Function ToString() As String
        ' Placeholders 0 to 15 follow the field order; CompanyName is printed as Company, null
        ' strings print as empty text and unset dates show as Date.MinValue.
        Return String.Format("Personnel [RecID={0}, BadgeType={1}, TagEPC={2}, TagTID={3}, TagInitDate={4}, TempTagEPC={5}, TempTagTID={6}, TempTagInitDate={7}, FirstName={8}, LastName={9}, Status={10}, TimeStamp={11}, OnSite={12}, GateScanTime={13}, SentToCloud={14}, Company={15}] ",
                             New Object() {RecID.ToString, BadgeType.ToString, TagEPC, TagTID, TagInitDate.ToString, TempTagEPC, TempTagTID, TempTagInitDate.ToString,
                                           FirstName, LastName, Status, TimeStamp.ToString, OnSite.ToString, GateScanTime.ToString, SentToCloud.ToString, CompanyName})
    End Function
End Class
