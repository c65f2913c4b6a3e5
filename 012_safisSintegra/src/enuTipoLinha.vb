''' <summary>
''' Names each kind of record line; values are implicit Integers counting from 0 in declaration
''' order, so reordering members changes them.
''' </summary>
Public Enum enuTipoLinha
    Registro_10
    Registro_11
    Registro_50
    Registro_51
    Registro_53
    Registro_54
    Registro_55
    Registro_56
    Registro_60M
    Registro_60A
    Registro_60D
    Registro_61
    Registro_70
    Registro_71
    Registro_74
    Registro_75
    Registro_76
    Registro_77
    Registro_90
End Enum
