' Delegates whose signatures match the callback operations of ICoreServiceEvents and
' ICoreUIServiceEvents, parameter for parameter.
Imports DrabeVia.Melrefen.Messages.TagStructure
Public Delegate Sub RFIDTagReadDelegate(ByVal TagInfo As RFIDTagReadInfo)
Public Delegate Sub TagInitializationDelegate(ByVal TI As TagInit2020)

Public Delegate Sub ServiceStateChangedDelegate(ByVal Status As ServiceStatus)
Public Delegate Sub StationChangedDelegate(ByVal EventType As StationEventType, ByVal StnInfo As StationInfo)
