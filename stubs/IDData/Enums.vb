' Part of the stand-in for the time clock's SDK (IDData); see Controller/CController.vb.

Public Enum enuTypeCom
    enuComLan
End Enum

Public Enum enuConnectionState
    enuConnection_Disconnected = 0
    enuConnection_WaitingToOpen = 1
    enuConnection_NotAccessible = 2
    enuConnection_Ready = 3
    enuConnection_WaitingResponse = 4
    enuConnection_ResponseReceived = 5
    enuConnection_ProcessingCommand = 6
    enuConnection_ReadyWithError = 7
    enuConnection_WaitingToClose = 8
End Enum
