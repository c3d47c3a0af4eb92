''' <summary>
''' Queue record status enumeration
''' </summary>
Public Enum QueueRecordStatus As Byte
    ''' <summary>
    ''' Still in queue, waiting for call or declined during the call
    ''' </summary>
    InQueue = 0

    ''' <summary>
    ''' Acquired, no longer in queue
    ''' </summary>
    Acquired
End Enum
