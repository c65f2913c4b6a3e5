''' <summary>
''' Adds one behaviour to basbanco, a remapped TipoRemessa that reads and writes the stored codes as
''' consecutive positions 0 to 7. Construction and cloning copy through fnToXml exactly as in the
''' parent.
''' </summary>
Public Class basbancoCadastro
    Inherits basbanco

    Public Sub New()
        MyBase.new
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.new(p_xmlEntrada)
    End Sub

    Public Sub New(p_objbancoResumo As basbancoResumo)
        MyBase.New(p_objbancoResumo.fnToXml)
    End Sub

    Public Sub New(p_objbanco As basbanco)
        MyBase.New(p_objbanco.fnToXml)
    End Sub

    ''' <summary>
    ''' Returns the subclass type so the copy keeps the remapped TipoRemessa; it is built from this
    ''' object's own XML.
    ''' </summary>
    Public Overloads Function Clone() As basbancoCadastro
        Try
            Clone = New basbancoCadastro(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Stored codes 1 and 3 to 9 map to 0 to 7, skipping 2. For example, stored 4 reads as 2, and
    ''' writing 2 stores 4. Any other stored code, including 2 or 0, reads as 8. Any written value
    ''' outside 0 to 7 is stored as 1, so writing 8 and reading back gives 0.
    ''' </summary>
    Public Overrides Property TipoRemessa As Integer
        Get
            Select Case intTipoRemessa
                Case 1
                    TipoRemessa = 0
                Case 3
                    TipoRemessa = 1
                Case 4
                    TipoRemessa = 2
                Case 5
                    TipoRemessa = 3
                Case 6
                    TipoRemessa = 4
                Case 7
                    TipoRemessa = 5
                Case 8
                    TipoRemessa = 6
                Case 9
                    TipoRemessa = 7
                Case Else
                    TipoRemessa = 8
            End Select
        End Get
        Set(value As Integer)
            Select Case value
                Case 0
                    intTipoRemessa = 1
                Case 1
                    intTipoRemessa = 3
                Case 2
                    intTipoRemessa = 4
                Case 3
                    intTipoRemessa = 5
                Case 4
                    intTipoRemessa = 6
                Case 5
                    intTipoRemessa = 7
                Case 6
                    intTipoRemessa = 8
                Case 7
                    intTipoRemessa = 9
                Case Else
                    intTipoRemessa = 1
            End Select
        End Set
    End Property

End Class
