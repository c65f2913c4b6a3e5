''' <summary>
''' The records of one Sintegra file, by type, as negSintegra builds them (an array stays Nothing while its
''' type has no record), and their counters for record 90.
''' </summary>
Friend Class basSintegra
    Public Registro10() As basRegistro_10
    Public Registro11() As basRegistro_11
    Public Registro50() As basRegistro_50
    Public Registro51() As basRegistro_51
    Public Registro53() As basRegistro_53
    Public Registro54() As basRegistro_54
    Public Registro55() As basRegistro_55
    Public Registro56() As basRegistro_56
    Public Registro60M() As basRegistro_60M
    Public Registro61() As basRegistro_61
    Public Registro70() As basRegistro_70
    Public Registro71() As basRegistro_71
    Public Registro74() As basRegistro_74
    Public Registro75() As basRegistro_75
    Public Registro76() As basRegistro_76
    Public Registro77() As basRegistro_77
    Public Registro90() As basRegistro_90
    Public Contadores As New basContadores
End Class
