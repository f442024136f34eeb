''' <summary>
''' Lists ellipsis trimming modes; None is the implicit zero, so an unset value reads as None.
''' </summary>
Public Enum FormatoElipsisE

    None
    [Default] = 1
    EndEllipsis = 2
    PathEllipsis = 3
    WordEllipsis = 4

End Enum
