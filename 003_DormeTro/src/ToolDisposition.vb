''' <summary>
''' ActivityLog.Disposition of a check-out/check-in record: 1 is an open check-out, 3 an open
''' check-out of a one-time-use item, 9 a policy exception and 0 a closed record.
''' </summary>
Public Enum ToolDisposition
    Unknown = 0
    OK = 1
    NotReady = 3
    Exception = 9
End Enum
