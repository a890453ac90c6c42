''' <summary>
''' Two border modes that the control's painting reads and its BorderStyle setter validates.
''' </summary>
Public Enum BorderStyleConstants As Integer
    None = 0
    FixedSingle = 1
End Enum
