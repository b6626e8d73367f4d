Namespace MinetraUpdaterCore.Enums

    ''' <summary>
    ''' Members take the values 0 to 3 in listed order, so WAITING is 0 and is the value of any
    ''' ProcessStatus not yet assigned.
    ''' </summary>
    Public Enum ProcessStatus
        WAITING
        RUNNING
        UPDATE
        STOPED
    End Enum

    Public Enum UpdateType
        None
    End Enum

    Public Enum ExecutableType
        None
    End Enum

    Public Enum NotificationStatus
        None
    End Enum

    Public Enum ServiceStatus
        None
    End Enum

End Namespace
