''' <summary>
''' Module members are shared, so every SyncLock on SyncLockObject in the application waits on the
''' one lock.
''' </summary>
Public Module SyncLockAssistant

    ' **************************************************************************
    ' Function name: Sync Lock Object
    ' **************************************************************************
    ' Description: Utility object used by Sync Block
    '
    ' **************************************************************************

    'Static so only create single instance of locking object for application
    Public SyncLockObject As New Object

End Module
