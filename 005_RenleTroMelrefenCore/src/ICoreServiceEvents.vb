' Callback contract for ICoreService clients. Every operation is one-way, so the service never
' waits for a client reply.
Imports DrabeVia.Melrefen.Messages.TagStructure
Imports System.ServiceModel

Public Interface ICoreServiceEvents
    <OperationContract(IsOneWay:=True)> _
    Sub placeholder()

    <OperationContract(IsOneWay:=True)> _
    Sub RFIDTagRead(ByVal RFIDTagRead_Info As RFIDTagReadInfo)

    <OperationContract(IsOneWay:=True)> _
    Sub Tag_Initialization(ByVal TI As TagInit2020)

End Interface
