Enum DEVICE_STATUS As Integer
    NORMAL
    WARNING
    CRITICAL
    UNREACHABLE
End Enum

Enum PAGE_OPERATION As Integer
    FIRST_PAGE = 1
    PREV_PAGE
    NEXT_PAGE
    LAST_PAGE
End Enum

Enum RmRangeSelType As Integer
    GROUP
    DEVICE
    UNKNOWN
End Enum
