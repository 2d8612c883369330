''' <summary>
''' The message and declaration type codes that the field rules compare, by name, with the codes
''' held on a declaration.
''' </summary>
Namespace Enumerations

    Public Enum MessageType
        IPT
        INP
        OUT
        TNP
        COO
    End Enum

    Public Enum DeclarationType
        APS
        BKT
        BRE
        GTR
        IGM
        [REM]
    End Enum

End Namespace
