''' <summary>
''' Result type written as RType beside a result state (1 remark ... 4 fatal).
''' </summary>
Friend Enum RSType
    RSERR = 1
End Enum
