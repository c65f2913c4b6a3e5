''' <summary>
''' Holds an extended product record: the scalar product fields kept by absProduto, plus a list of
''' basEquivalencia items and an optional sa_cad_Grupo.basGrupo. Every constructor first hands XML
''' to the base constructor, either given directly or produced by another product object's fnToXml,
''' so the base fills the scalar fields before this class sets up its list and group. Only the
''' basProdutoExtendidoTela constructor and Clone also copy the group and list, item by item through
''' each element's Clone. Equals compares serialized XML in three stages: the product itself, then
''' the group, then the list by membership. Each String setter cuts the assigned text to a fixed
''' maximum length, while numeric setters store values unchanged.
''' </summary>
Public Class basProdutoExtendido
    Inherits absProduto

#Region "Declaração dos atributos"
    ''' <summary>
    ''' Every constructor leaves this as a List, empty unless copied from another object, so callers
    ''' can Add without a null check. Clone and Equals read its Count, so they throw
    ''' NullReferenceException if the Equivalencias setter was given Nothing.
    ''' </summary>
    Private objEquivalencias As List(Of basEquivalencia)
    ''' <summary>
    ''' Nothing means no group. Equals treats two Nothing groups as equal and a Nothing group
    ''' against a set one as unequal.
    ''' </summary>
    Private objGrupo As sa_cad_Grupo.basGrupo
#End Region

#Region "Construtores"
    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' No explicit MyBase.New here, so the parameterless absProduto constructor runs first.
        ' This body then only prepares an empty list and leaves the group unset.
        Try

            ' A fresh list per instance, so two objects never share one through construction.
            Me.objEquivalencias = New List(Of basEquivalencia)
            Me.objGrupo = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Construtor que traz os valores de um Xml
    ''' </summary>
    ''' <param name="p_xmlEntrada">Arquivo Xml de entrada</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        ' Visual Basic requires MyBase.New as the first statement, so the base reads the XML
        ' before the list and group below are assigned. Whatever the base does, this constructor
        ' then resets them to an empty list and Nothing.
        MyBase.New(p_xmlEntrada)

        Try

            ' Clone depends on this constructor returning an empty but non-Nothing list, which it
            ' then fills.
            Me.objEquivalencias = New List(Of basEquivalencia)
            Me.objGrupo = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Reuses the base XML constructor by converting the summary through its own fnToXml. The
    ''' result starts with no equivalences and no group.
    ''' </summary>
    Public Sub New(p_objProdutoResumo As basProdutoResumo)
        ' This call sits outside the Try, so a Nothing argument throws NullReferenceException
        ' before the body runs.
        MyBase.New(p_objProdutoResumo.fnToXml)
        Try
            Me.objEquivalencias = New List(Of basEquivalencia)
            Me.objGrupo = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same route as the summary constructor: basProduto is serialized and read back through the
    ''' base XML constructor, and a Nothing argument fails at fnToXml.
    ''' </summary>
    Public Sub New(p_objProduto As basProduto)
        MyBase.New(p_objProduto.fnToXml)
        Try

            Me.objEquivalencias = New List(Of basEquivalencia)
            Me.objGrupo = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' The only constructor that carries over the group and equivalences besides the scalar fields.
    ''' </summary>
    Public Sub New(p_objProduto As basProdutoExtendidoTela)
        ' The scalar fields travel through XML just as in the other copying constructors, so any
        ' field that fnToXml leaves out is not copied.
        MyBase.New(p_objProduto.fnToXml)
        Try

            ' A missing group in the source stays Nothing here instead of being cloned. Its
            ' Equivalencias list must be non-Nothing for the loop
            ' below.
            If p_objProduto.Grupo IsNot Nothing Then
                ' The group is cloned rather than assigned, so this object does not hold the same
                ' group reference as the source.
                Me.objGrupo = p_objProduto.Grupo.Clone
            End If
            ' A new List is created instead of reusing the source's list, so adding or removing
            ' items on either object does not change the other.
            Me.objEquivalencias = New List(Of basEquivalencia)
            ' Items are appended in the source's enumeration order, so the copy keeps the same
            ' sequence.
            For Each objequivalencia As basEquivalencia In p_objProduto.Equivalencias
                Me.objEquivalencias.Add(objequivalencia.Clone)
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region "Override"

    ''' <summary>
    ''' Shadows hides the base Clone. A call made through an absProduto-typed reference reaches the
    ''' base version, while a call through this type returns a basProdutoExtendido.
    ''' </summary>
    Public Overridable Shadows Function Clone() As basProdutoExtendido
        Try


            ' Round-trips the scalar fields through fnToXml and the XML constructor, which gives
            ' the copy an empty list and no group. Those are filled in the next steps.
            Dim objProdutoExtendido As New basProdutoExtendido(Me.fnToXml)

            ' Index loop over the equivalences in order. With an empty list, Count 0 gives the
            ' range 0 To -1, so the body runs zero times and the copy keeps its empty list.
            For cont As Integer = 0 To Me.objEquivalencias.Count - 1
                ' Adds through the new object's Equivalencias property, which returns the list its
                ' constructor created, so the items land directly in the copy.
                objProdutoExtendido.Equivalencias.Add(Me.objEquivalencias.Item(cont).Clone)
            Next


            ' The constructor has already set the copy's group to Nothing, so only a present group
            ' needs handling, and it is cloned rather than shared.
            If Me.objGrupo IsNot Nothing Then
                objProdutoExtendido.Grupo = Me.objGrupo.Clone
            End If


            ' The copy has its own list and its own cloned group. How deep each element copy goes
            ' depends on the Clone of basEquivalencia and basGrupo.
            Return objProdutoExtendido
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the runtime type is exactly basProdutoExtendido or
    ''' basProdutoExtendidoTela, the trimmed XML strings match, the groups match, and both lists
    ''' have the same count with each of this object's items found in the other. Any other runtime
    ''' type returns False, because the checks compare exact types instead of using TypeOf.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Try

            ' Starts False, so every path without an explicit match ends unequal, for example
            ' differing product XML.
            Dim blnRetorno As Boolean = False
            ' Checked first because obj.GetType() below would throw on Nothing.
            If obj Is Nothing Then
                Return False
            End If
            'verifica se é do tipo basProdutoExtendido
            If obj.GetType() Is GetType(basProdutoExtendido) Then

                'faz o equals somente com as proriedades do proprio objeto
                If DirectCast(obj, basProdutoExtendido).fnToXml().ToString().Trim = Me.fnToXml.ToString.Trim Then

                    ' Uses And, not AndAlso, so both Nothing tests are evaluated. When exactly one
                    ' side has a group, control goes to the Else branch, whose both-Nothing test
                    ' fails, so the result stays False.
                    If DirectCast(obj, basProdutoExtendido).Grupo IsNot Nothing And Me.Grupo IsNot Nothing Then
                        ' Casting both groups to sa_cad_Grupo.absGrupo means the fnToXml declared
                        ' on that type is called. It differs from basGrupo's own only if basGrupo
                        ' shadows it. Groups are compared by trimmed serialized text, not by
                        ' reference.
                        If CType(DirectCast(obj, basProdutoExtendido).Grupo, sa_cad_Grupo.absGrupo).fnToXml.ToString.Trim = CType(Me.Grupo, sa_cad_Grupo.absGrupo).fnToXml.ToString.Trim() Then
                            blnRetorno = True
                        End If
                    Else
                        ' Two groups that are both Nothing count as a match, so ungrouped products
                        ' can still compare equal.
                        If DirectCast(obj, basProdutoExtendido).Grupo Is Nothing And Me.Grupo Is Nothing Then
                            blnRetorno = True
                        End If
                    End If

                    ' The list is only examined once the product XML and the group have already
                    ' matched, so a mismatch there skips the loop.
                    If blnRetorno = True Then
                        ' Counts must be equal first. For example, 3 items against 2 goes straight
                        ' to the Else branch and returns False without any lookups.
                        If DirectCast(obj, basProdutoExtendido).Equivalencias.Count = Me.Equivalencias.Count Then
                            ' Each of this object's items is searched for in the other list by
                            ' trimmed XML text, so the order of the two lists does not matter.
                            For Each objequivalencia In Me.Equivalencias
                                ' Find returns the first element whose predicate is True, or
                                ' Nothing when none is. Repeats are not counted: [A, A] against
                                ' [A, B] passes, since the counts are 2 and 2 and A is found both
                                ' times.
                                If DirectCast(obj, basProdutoExtendido).Equivalencias.Find(Function(equiv)
                                                                                               Return equiv.fnToXml.ToString.Trim() = objequivalencia.fnToXml.ToString.Trim()
                                                                                           End Function) Is Nothing Then
                                    ' A single missing item decides the result, so Exit For stops
                                    ' scanning the remaining items.
                                    blnRetorno = False
                                    Exit For
                                End If
                            Next

                        Else
                            ' Reached when the counts differ, which overrides the True set by the
                            ' group check.
                            blnRetorno = False
                        End If
                    End If

                End If

            ElseIf obj.GetType() Is GetType(basProdutoExtendidoTela) Then

                'faz o equals somente com as proriedades do proprio objeto
                If DirectCast(obj, basProdutoExtendidoTela).fnToXml().ToString().Trim = Me.fnToXml.ToString.Trim Then
                    ' Same group, count and membership rules as the basProdutoExtendido branch,
                    ' applied through basProdutoExtendidoTela's own Grupo and Equivalencias
                    ' properties after its product XML matched.
                    If DirectCast(obj, basProdutoExtendidoTela).Grupo IsNot Nothing And Me.Grupo IsNot Nothing Then
                        ' As in the first branch, both groups are serialized through the
                        ' absGrupo-typed fnToXml before their trimmed strings are compared.
                        If CType(DirectCast(obj, basProdutoExtendidoTela).Grupo, sa_cad_Grupo.absGrupo).fnToXml.ToString.Trim() = CType(Me.Grupo, sa_cad_Grupo.absGrupo).fnToXml.ToString.Trim() Then
                            blnRetorno = True
                        End If
                    Else
                        ' Both groups Nothing counts as a match here too. A group on only one side
                        ' leaves the result False.
                        If DirectCast(obj, basProdutoExtendidoTela).Grupo Is Nothing And Me.Grupo Is Nothing Then
                            blnRetorno = True
                        End If
                    End If

                    If blnRetorno = True Then
                        ' A count mismatch with the Tela object returns False before any item
                        ' lookup.
                        If DirectCast(obj, basProdutoExtendidoTela).Equivalencias.Count = Me.Equivalencias.Count Then
                            For Each objequivalencia In Me.Equivalencias
                                ' Lookup by trimmed XML per item, in any order, with no check for
                                ' repeated items, exactly as in the first branch.
                                If DirectCast(obj, basProdutoExtendidoTela).Equivalencias.Find(Function(equiv)
                                                                                                   Return equiv.fnToXml.ToString.Trim() = objequivalencia.fnToXml.ToString.Trim()
                                                                                               End Function) Is Nothing Then
                                    ' The first unmatched item ends the loop with False.
                                    blnRetorno = False
                                    Exit For
                                End If
                            Next

                        Else
                            blnRetorno = False
                        End If
                    End If
                End If


            End If

            ' Types outside both branches reach this line with the initial False.
            Return blnRetorno
        Catch ex As Exception
            ' A bare Throw rethrows the current exception and keeps its original stack trace.
            Throw
        End Try

    End Function

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Declared Overridable without Shadows, unlike most properties below. Any Integer is stored,
    ''' with no range check.
    ''' </summary>
    Public Overridable Property Empresa() As Integer
        Get
            ' Backing fields such as intEmpresa are not declared in this class, so they come from
            ' the absProduto hierarchy and are shared with the base's own members.
            Return Me.intEmpresa
        End Get
        Set(ByVal value As Integer)
            Me.intEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides any same-named base member. Code holding an absProduto reference therefore
    ''' bypasses this setter and its truncation.
    ''' </summary>
    Public Overridable Shadows Property Coditem() As String
        Get
            Return Me.strCoditem
        End Get
        Set(ByVal value As String)
            ' Text longer than 20 characters keeps only its first 20, so a 23-character code loses
            ' its last 3. Assigning Nothing throws NullReferenceException at value.Length.
            If value.Length > 20 Then
                Me.strCoditem = value.Substring(0, 20)
            Else
                Me.strCoditem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 700 characters: a 750-character description is stored as its first 700.
    ''' </summary>
    Public Overridable Shadows Property Dscitem() As String
        Get
            Return Me.strDscitem
        End Get
        Set(ByVal value As String)
            ' Length counts UTF-16 code units, so a character outside the Basic Multilingual Plane
            ' uses two of the 700.
            If value.Length > 700 Then
                Me.strDscitem = value.Substring(0, 700)
            Else
                Me.strDscitem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grpitem through Grpitem4 each cap at 12 characters. Exactly 12 is stored unchanged, because
    ''' the test is strictly greater than.
    ''' </summary>
    Public Overridable Shadows Property Grpitem() As String
        Get
            Return Me.strGrpitem
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strGrpitem = value.Substring(0, 12)
            Else
                Me.strGrpitem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 12-character rule as Grpitem. The four group strings are set independently, and none is
    ''' derived from the Grupo object.
    ''' </summary>
    Public Overridable Shadows Property Grpitem2() As String
        Get
            Return Me.strGrpitem2
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strGrpitem2 = value.Substring(0, 12)
            Else
                Me.strGrpitem2 = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Grpitem3() As String
        Get
            Return Me.strGrpitem3
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strGrpitem3 = value.Substring(0, 12)
            Else
                Me.strGrpitem3 = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Grpitem4() As String
        Get
            Return Me.strGrpitem4
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strGrpitem4 = value.Substring(0, 12)
            Else
                Me.strGrpitem4 = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Single-character field: "ab" is stored as "a", while an empty string has Length 0 and is
    ''' stored as empty.
    ''' </summary>
    Public Overridable Shadows Property Dispon() As String
        Get
            Return Me.strDispon
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                Me.strDispon = value.Substring(0, 1)
            Else
                Me.strDispon = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the length is enforced, capped at 8 characters. The content is not parsed or validated
    ''' as a date.
    ''' </summary>
    Public Overridable Shadows Property Dtultvend() As String
        Get
            Return Me.strDtultvend
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDtultvend = value.Substring(0, 8)
            Else
                Me.strDtultvend = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 6 characters, with no check of the content.
    ''' </summary>
    Public Overridable Shadows Property Horaultvend() As String
        Get
            Return Me.strHoraultvend
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                Me.strHoraultvend = value.Substring(0, 6)
            Else
                Me.strHoraultvend = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 12 characters, the same limit as Ultnfcomp below.
    ''' </summary>
    Public Overridable Shadows Property Ultnfvend() As String
        Get
            Return Me.strUltnfvend
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strUltnfvend = value.Substring(0, 12)
            Else
                Me.strUltnfvend = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Numeric setters like this one store the Double as given, with no rounding, sign or range
    ''' check.
    ''' </summary>
    Public Overridable Shadows Property Valultvend() As Double
        Get
            Return Me.dblValultvend
        End Get
        Set(ByVal value As Double)
            Me.dblValultvend = value
        End Set
    End Property

    Public Overridable Shadows Property Dtba() As String
        Get
            Return Me.strDtba
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDtba = value.Substring(0, 8)
            Else
                Me.strDtba = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Qtditant, Qtditentr, Qtditsaida and Qtditatu are stored independently, and no setter here
    ''' derives one from the others.
    ''' </summary>
    Public Overridable Shadows Property Qtditant() As Double
        Get
            Return Me.dblQtditant
        End Get
        Set(ByVal value As Double)
            Me.dblQtditant = value
        End Set
    End Property

    Public Overridable Shadows Property Qtditentr() As Double
        Get
            Return Me.dblQtditentr
        End Get
        Set(ByVal value As Double)
            Me.dblQtditentr = value
        End Set
    End Property

    Public Overridable Shadows Property Qtditsaida() As Double
        Get
            Return Me.dblQtditsaida
        End Get
        Set(ByVal value As Double)
            Me.dblQtditsaida = value
        End Set
    End Property

    Public Overridable Shadows Property Qtditatu() As Double
        Get
            Return Me.dblQtditatu
        End Get
        Set(ByVal value As Double)
            Me.dblQtditatu = value
        End Set
    End Property

    ''' <summary>
    ''' Stored unchanged, with no check against the other quantities.
    ''' </summary>
    Public Overridable Shadows Property Qtditbloq() As Double
        Get
            Return Me.dblQtditbloq
        End Get
        Set(ByVal value As Double)
            Me.dblQtditbloq = value
        End Set
    End Property

    Public Overridable Shadows Property Qtditdan() As Double
        Get
            Return Me.dblQtditdan
        End Get
        Set(ByVal value As Double)
            Me.dblQtditdan = value
        End Set
    End Property

    ''' <summary>
    ''' Prcitem, Prcprom and Prcitem2 through Prcitem4 are independent Doubles, and no price is
    ''' computed from another here.
    ''' </summary>
    Public Overridable Shadows Property Prcitem() As Double
        Get
            Return Me.dblPrcitem
        End Get
        Set(ByVal value As Double)
            Me.dblPrcitem = value
        End Set
    End Property

    Public Overridable Shadows Property Prcprom() As Double
        Get
            Return Me.dblPrcprom
        End Get
        Set(ByVal value As Double)
            Me.dblPrcprom = value
        End Set
    End Property

    ''' <summary>
    ''' Dtiprom and Dtfprom are each only cut to 8 characters. Nothing checks that one comes before
    ''' the other.
    ''' </summary>
    Public Overridable Shadows Property Dtiprom() As String
        Get
            Return Me.strDtiprom
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDtiprom = value.Substring(0, 8)
            Else
                Me.strDtiprom = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Dtfprom() As String
        Get
            Return Me.strDtfprom
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDtfprom = value.Substring(0, 8)
            Else
                Me.strDtfprom = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 8 characters, the same rule as the other date-like strings.
    ''' </summary>
    Public Overridable Shadows Property Ultcdata() As String
        Get
            Return Me.strUltcdata
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strUltcdata = value.Substring(0, 8)
            Else
                Me.strUltcdata = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a plain Integer, with no lookup or validation of the value.
    ''' </summary>
    Public Overridable Shadows Property Ultcforn() As Integer
        Get
            Return Me.intUltcforn
        End Get
        Set(ByVal value As Integer)
            Me.intUltcforn = value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 60 characters: a 75-character name keeps its first 60.
    ''' </summary>
    Public Overridable Shadows Property Razfornec() As String
        Get
            Return Me.strRazfornec
        End Get
        Set(ByVal value As String)
            If value.Length > 60 Then
                Me.strRazfornec = value.Substring(0, 60)
            Else
                Me.strRazfornec = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Ultcqtd() As Double
        Get
            Return Me.dblUltcqtd
        End Get
        Set(ByVal value As Double)
            Me.dblUltcqtd = value
        End Set
    End Property

    Public Overridable Shadows Property Ultcvalor() As Double
        Get
            Return Me.dblUltcvalor
        End Get
        Set(ByVal value As Double)
            Me.dblUltcvalor = value
        End Set
    End Property

    ''' <summary>
    ''' Custmed, Custpadr and Custoctb are separate Doubles, and none is recalculated when another
    ''' changes.
    ''' </summary>
    Public Overridable Shadows Property Custmed() As Double
        Get
            Return Me.dblCustmed
        End Get
        Set(ByVal value As Double)
            Me.dblCustmed = value
        End Set
    End Property

    Public Overridable Shadows Property Custpadr() As Double
        Get
            Return Me.dblCustpadr
        End Get
        Set(ByVal value As Double)
            Me.dblCustpadr = value
        End Set
    End Property
    ''' <summary>
    ''' Capped at 2 characters, the same rule as Embal below.
    ''' </summary>
    Public Overridable Shadows Property Unditem() As String
        Get
            Return Me.strUnditem
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                Me.strUnditem = value.Substring(0, 2)
            Else
                Me.strUnditem = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Embal() As String
        Get
            Return Me.strEmbal
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                Me.strEmbal = value.Substring(0, 2)
            Else
                Me.strEmbal = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored unchanged. Nothing here ties it to Embal or Unditem.
    ''' </summary>
    Public Overridable Shadows Property Qtdembal() As Double
        Get
            Return Me.dblQtdembal
        End Get
        Set(ByVal value As Double)
            Me.dblQtdembal = value
        End Set
    End Property

    Public Overridable Shadows Property Estreserva() As Double
        Get
            Return Me.dblEstreserva
        End Get
        Set(ByVal value As Double)
            Me.dblEstreserva = value
        End Set
    End Property

    ''' <summary>
    ''' Estmin and Estmax are stored independently, so nothing stops Estmin from exceeding Estmax.
    ''' </summary>
    Public Overridable Shadows Property Estmin() As Double
        Get
            Return Me.dblEstmin
        End Get
        Set(ByVal value As Double)
            Me.dblEstmin = value
        End Set
    End Property

    Public Overridable Shadows Property Estmax() As Double
        Get
            Return Me.dblEstmax
        End Get
        Set(ByVal value As Double)
            Me.dblEstmax = value
        End Set
    End Property

    Public Overridable Shadows Property Ipi() As Double
        Get
            Return Me.dblIpi
        End Get
        Set(ByVal value As Double)
            Me.dblIpi = value
        End Set
    End Property

    ''' <summary>
    ''' Single-character field, cut with the same 1-character rule as Clasabcvol and Sittrib.
    ''' </summary>
    Public Overridable Shadows Property Clasabc() As String
        Get
            Return Me.strClasabc
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                Me.strClasabc = value.Substring(0, 1)
            Else
                Me.strClasabc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 12 characters, the same limit as Nbm.
    ''' </summary>
    Public Overridable Shadows Property Clasfiscal() As String
        Get
            Return Me.strClasfiscal
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strClasfiscal = value.Substring(0, 12)
            Else
                Me.strClasfiscal = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Sittrib() As String
        Get
            Return Me.strSittrib
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                Me.strSittrib = value.Substring(0, 1)
            Else
                Me.strSittrib = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Percentage-style Doubles such as this one are stored without any 0 to 100 range check.
    ''' </summary>
    Public Overridable Shadows Property Percisen() As Double
        Get
            Return Me.dblPercisen
        End Get
        Set(ByVal value As Double)
            Me.dblPercisen = value
        End Set
    End Property

    Public Overridable Shadows Property Codicmss() As Integer
        Get
            Return Me.intCodicmss
        End Get
        Set(ByVal value As Integer)
            Me.intCodicmss = value
        End Set
    End Property


    Public Overridable Shadows Property Redicms() As Double
        Get
            Return Me.dblRedicms
        End Get
        Set(ByVal value As Double)
            Me.dblRedicms = value
        End Set
    End Property

    Public Overridable Shadows Property Loteecon() As Double
        Get
            Return Me.dblLoteecon
        End Get
        Set(ByVal value As Double)
            Me.dblLoteecon = value
        End Set
    End Property

    Public Overridable Shadows Property Percomis() As Double
        Get
            Return Me.dblPercomis
        End Get
        Set(ByVal value As Double)
            Me.dblPercomis = value
        End Set
    End Property

    Public Overridable Shadows Property Perdesc() As Double
        Get
            Return Me.dblPerdesc
        End Get
        Set(ByVal value As Double)
            Me.dblPerdesc = value
        End Set
    End Property

    Public Overridable Shadows Property Margvend() As Double
        Get
            Return Me.dblMargvend
        End Get
        Set(ByVal value As Double)
            Me.dblMargvend = value
        End Set
    End Property

    Public Overridable Shadows Property Giroideal() As Double
        Get
            Return Me.dblGiroideal
        End Get
        Set(ByVal value As Double)
            Me.dblGiroideal = value
        End Set
    End Property

    ''' <summary>
    ''' Only the first 25 characters are kept, so a longer path or name is silently shortened.
    ''' </summary>
    Public Overridable Shadows Property Foto() As String
        Get
            Return Me.strFoto
        End Get
        Set(ByVal value As String)
            If value.Length > 25 Then
                Me.strFoto = value.Substring(0, 25)
            Else
                Me.strFoto = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 64 characters: a 70-character message loses its last 6.
    ''' </summary>
    Public Overridable Shadows Property Mensagem() As String
        Get
            Return Me.strMensagem
        End Get
        Set(ByVal value As String)
            If value.Length > 64 Then
                Me.strMensagem = value.Substring(0, 64)
            Else
                Me.strMensagem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a plain Integer, with no sequencing logic in this class.
    ''' </summary>
    Public Overridable Shadows Property Seqmat() As Integer
        Get
            Return Me.intSeqmat
        End Get
        Set(ByVal value As Integer)
            Me.intSeqmat = value
        End Set
    End Property

    Public Overridable Shadows Property Numdoccomp() As Integer
        Get
            Return Me.intNumdoccomp
        End Get
        Set(ByVal value As Integer)
            Me.intNumdoccomp = value
        End Set
    End Property

    Public Overridable Shadows Property Numdocvend() As Integer
        Get
            Return Me.intNumdocvend
        End Get
        Set(ByVal value As Integer)
            Me.intNumdocvend = value
        End Set
    End Property

    Public Overridable Shadows Property Ultnfcomp() As String
        Get
            Return Me.strUltnfcomp
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strUltnfcomp = value.Substring(0, 12)
            Else
                Me.strUltnfcomp = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Qtdultvend() As Double
        Get
            Return Me.dblQtdultvend
        End Get
        Set(ByVal value As Double)
            Me.dblQtdultvend = value
        End Set
    End Property

    Public Overridable Shadows Property Multvenda() As Double
        Get
            Return Me.dblMultvenda
        End Get
        Set(ByVal value As Double)
            Me.dblMultvenda = value
        End Set
    End Property

    Public Overridable Shadows Property Gondola() As String
        Get
            Return Me.strGondola
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strGondola = value.Substring(0, 8)
            Else
                Me.strGondola = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A plain string capped at 20 characters. Nothing here keeps it in step with the Equivalencias
    ''' list.
    ''' </summary>
    Public Overridable Shadows Property Codequiv() As String
        Get
            Return Me.strCodequiv
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                Me.strCodequiv = value.Substring(0, 20)
            Else
                Me.strCodequiv = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Prcitem2() As Double
        Get
            Return Me.dblPrcitem2
        End Get
        Set(ByVal value As Double)
            Me.dblPrcitem2 = value
        End Set
    End Property

    Public Overridable Shadows Property Prcitem3() As Double
        Get
            Return Me.dblPrcitem3
        End Get
        Set(ByVal value As Double)
            Me.dblPrcitem3 = value
        End Set
    End Property

    Public Overridable Shadows Property Prcitem4() As Double
        Get
            Return Me.dblPrcitem4
        End Get
        Set(ByVal value As Double)
            Me.dblPrcitem4 = value
        End Set
    End Property

    ''' <summary>
    ''' Percprc1 through Percprc3 are stored unchanged, and none of them feeds Prcitem2 through
    ''' Prcitem4 in this class.
    ''' </summary>
    Public Overridable Shadows Property Percprc1() As Double
        Get
            Return Me.dblPercprc1
        End Get
        Set(ByVal value As Double)
            Me.dblPercprc1 = value
        End Set
    End Property

    Public Overridable Shadows Property Percprc2() As Double
        Get
            Return Me.dblPercprc2
        End Get
        Set(ByVal value As Double)
            Me.dblPercprc2 = value
        End Set
    End Property

    Public Overridable Shadows Property Percprc3() As Double
        Get
            Return Me.dblPercprc3
        End Get
        Set(ByVal value As Double)
            Me.dblPercprc3 = value
        End Set
    End Property

    ''' <summary>
    ''' Single character, cut with the same rule as Clasabc.
    ''' </summary>
    Public Overridable Shadows Property Clasabcvol() As String
        Get
            Return Me.strClasabcvol
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                Me.strClasabcvol = value.Substring(0, 1)
            Else
                Me.strClasabcvol = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Tpdist() As Integer
        Get
            Return Me.intTpdist
        End Get
        Set(ByVal value As Integer)
            Me.intTpdist = value
        End Set
    End Property

    Public Overridable Shadows Property Sttr() As Integer
        Get
            Return Me.intSttr
        End Get
        Set(ByVal value As Integer)
            Me.intSttr = value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 8 characters, like the other date-like strings.
    ''' </summary>
    Public Overridable Shadows Property Dtval() As String
        Get
            Return Me.strDtval
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDtval = value.Substring(0, 8)
            Else
                Me.strDtval = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Dtatmat() As String
        Get
            Return Me.strDtatmat
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDtatmat = value.Substring(0, 8)
            Else
                Me.strDtatmat = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Custoctb() As Double
        Get
            Return Me.dblCustoctb
        End Get
        Set(ByVal value As Double)
            Me.dblCustoctb = value
        End Set
    End Property

    Public Overridable Shadows Property Temautld() As Integer
        Get
            Return Me.intTemautld
        End Get
        Set(ByVal value As Integer)
            Me.intTemautld = value
        End Set
    End Property

    Public Overridable Shadows Property Codreticms() As Integer
        Get
            Return Me.intCodreticms
        End Get
        Set(ByVal value As Integer)
            Me.intCodreticms = value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 12 characters, the same limit as Clasfiscal.
    ''' </summary>
    Public Overridable Shadows Property Nbm() As String
        Get
            Return Me.strNbm
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strNbm = value.Substring(0, 12)
            Else
                Me.strNbm = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Pistrib() As Integer
        Get
            Return Me.intPistrib
        End Get
        Set(ByVal value As Integer)
            Me.intPistrib = value
        End Set
    End Property

    Public Overridable Shadows Property Cofinstrib() As Integer
        Get
            Return Me.intCofinstrib
        End Get
        Set(ByVal value As Integer)
            Me.intCofinstrib = value
        End Set
    End Property

    ''' <summary>
    ''' Dtinc and Dtatu are set only through these setters. This class never fills them
    ''' automatically on creation or change.
    ''' </summary>
    Public Overridable Shadows Property Dtinc() As String
        Get
            Return Me.strDtinc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDtinc = value.Substring(0, 8)
            Else
                Me.strDtinc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 6 characters, the same as Hratu and Horaultvend.
    ''' </summary>
    Public Overridable Shadows Property Hrinc() As String
        Get
            Return Me.strHrinc
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                Me.strHrinc = value.Substring(0, 6)
            Else
                Me.strHrinc = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Dtatu() As String
        Get
            Return Me.strDtatu
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDtatu = value.Substring(0, 8)
            Else
                Me.strDtatu = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Hratu() As String
        Get
            Return Me.strHratu
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                Me.strHratu = value.Substring(0, 6)
            Else
                Me.strHratu = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored unchanged, independent of Redicms and Redcredicms.
    ''' </summary>
    Public Overridable Shadows Property Redicmsent() As Double
        Get
            Return Me.dblRedicmsent
        End Get
        Set(ByVal value As Double)
            Me.dblRedicmsent = value
        End Set
    End Property

    Public Overridable Shadows Property Natoper() As Integer
        Get
            Return Me.intNatoper
        End Get
        Set(ByVal value As Integer)
            Me.intNatoper = value
        End Set
    End Property

    ''' <summary>
    ''' Single-character field: any longer value keeps only its first character.
    ''' </summary>
    Public Overridable Shadows Property Incluijuros() As String
        Get
            Return Me.strIncluijuros
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                Me.strIncluijuros = value.Substring(0, 1)
            Else
                Me.strIncluijuros = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 20 characters, the same limit as Coditem.
    ''' </summary>
    Public Overridable Shadows Property Ccusto() As String
        Get
            Return Me.strCcusto
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                Me.strCcusto = value.Substring(0, 20)
            Else
                Me.strCcusto = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Redcredicms() As Double
        Get
            Return Me.dblRedcredicms
        End Get
        Set(ByVal value As Double)
            Me.dblRedcredicms = value
        End Set
    End Property

    Public Overridable Shadows Property Percprodepe() As Double
        Get
            Return Me.dblPercprodepe
        End Get
        Set(ByVal value As Double)
            Me.dblPercprodepe = value
        End Set
    End Property

    Public Overridable Shadows Property Liberacao() As Integer
        Get
            Return Me.intLiberacao
        End Get
        Set(ByVal value As Integer)
            Me.intLiberacao = value
        End Set
    End Property

    ''' <summary>
    ''' Single-character field, cut to its first character.
    ''' </summary>
    Public Overridable Shadows Property Flaggrp() As String
        Get
            Return Me.strFlaggrp
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                Me.strFlaggrp = value.Substring(0, 1)
            Else
                Me.strFlaggrp = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Meta() As Integer
        Get
            Return Me.intMeta
        End Get
        Set(ByVal value As Integer)
            Me.intMeta = value
        End Set
    End Property

    Public Overridable Shadows Property Codtabela() As Integer
        Get
            Return Me.intCodtabela
        End Get
        Set(ByVal value As Integer)
            Me.intCodtabela = value
        End Set
    End Property

    Public Overridable Shadows Property Seqconv() As Integer
        Get
            Return Me.intSeqconv
        End Get
        Set(ByVal value As Integer)
            Me.intSeqconv = value
        End Set
    End Property

    ''' <summary>
    ''' Single-character field, stored under the same 1-character rule.
    ''' </summary>
    Public Overridable Shadows Property Prodsoft() As String
        Get
            Return Me.strProdsoft
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                Me.strProdsoft = value.Substring(0, 1)
            Else
                Me.strProdsoft = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Naturezaprod() As Integer
        Get
            Return Me.intNaturezaprod
        End Get
        Set(ByVal value As Integer)
            Me.intNaturezaprod = value
        End Set
    End Property

    Public Overridable Shadows Property Obrigalote() As Integer
        Get
            Return Me.intObrigalote
        End Get
        Set(ByVal value As Integer)
            Me.intObrigalote = value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 3 characters, so "abcd" is stored as "abc".
    ''' </summary>
    Public Overridable Shadows Property Leiinfo() As String
        Get
            Return Me.strLeiinfo
        End Get
        Set(ByVal value As String)
            If value.Length > 3 Then
                Me.strLeiinfo = value.Substring(0, 3)
            Else
                Me.strLeiinfo = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 5 characters.
    ''' </summary>
    Public Overridable Shadows Property Codticket() As String
        Get
            Return Me.strCodticket
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                Me.strCodticket = value.Substring(0, 5)
            Else
                Me.strCodticket = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 50 characters: a 64-character key keeps its first 50.
    ''' </summary>
    Public Overridable Shadows Property Chavereg() As String
        Get
            Return Me.strChavereg
        End Get
        Set(ByVal value As String)
            If value.Length > 50 Then
                Me.strChavereg = value.Substring(0, 50)
            Else
                Me.strChavereg = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The four PIS and COFINS entry and exit code fields each cap at 2 characters.
    ''' </summary>
    Public Overridable Shadows Property Cstentradapis() As String
        Get
            Return Me.strCstentradapis
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                Me.strCstentradapis = value.Substring(0, 2)
            Else
                Me.strCstentradapis = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Cstsaidapis() As String
        Get
            Return Me.strCstsaidapis
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                Me.strCstsaidapis = value.Substring(0, 2)
            Else
                Me.strCstsaidapis = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The rate and multiplier Doubles for PIS and COFINS are stored as given, and no tax value is
    ''' computed from them here.
    ''' </summary>
    Public Overridable Shadows Property Aliquotapis() As Double
        Get
            Return Me.dblAliquotapis
        End Get
        Set(ByVal value As Double)
            Me.dblAliquotapis = value
        End Set
    End Property

    Public Overridable Shadows Property Multbasepis() As Double
        Get
            Return Me.dblMultbasepis
        End Get
        Set(ByVal value As Double)
            Me.dblMultbasepis = value
        End Set
    End Property

    Public Overridable Shadows Property Multsubpis() As Double
        Get
            Return Me.dblMultsubpis
        End Get
        Set(ByVal value As Double)
            Me.dblMultsubpis = value
        End Set
    End Property

    ''' <summary>
    ''' Same 2-character cap as the PIS code fields.
    ''' </summary>
    Public Overridable Shadows Property Cstentradacofins() As String
        Get
            Return Me.strCstentradacofins
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                Me.strCstentradacofins = value.Substring(0, 2)
            Else
                Me.strCstentradacofins = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Cstsaidacofins() As String
        Get
            Return Me.strCstsaidacofins
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                Me.strCstsaidacofins = value.Substring(0, 2)
            Else
                Me.strCstsaidacofins = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property Aliquotacofins() As Double
        Get
            Return Me.dblAliquotacofins
        End Get
        Set(ByVal value As Double)
            Me.dblAliquotacofins = value
        End Set
    End Property

    Public Overridable Shadows Property Multbasecofins() As Double
        Get
            Return Me.dblMultbasecofins
        End Get
        Set(ByVal value As Double)
            Me.dblMultbasecofins = value
        End Set
    End Property

    Public Overridable Shadows Property Multsubcofins() As Double
        Get
            Return Me.dblMultsubcofins
        End Get
        Set(ByVal value As Double)
            Me.dblMultsubcofins = value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 100 characters.
    ''' </summary>
    Public Overridable Shadows Property Marca() As String
        Get
            Return Me.strMarca
        End Get
        Set(ByVal value As String)
            If value.Length > 100 Then
                Me.strMarca = value.Substring(0, 100)
            Else
                Me.strMarca = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 1000 characters, the longest limit in this class, above the 700 of Dscitem.
    ''' </summary>
    Public Overridable Shadows Property Observacao() As String
        Get
            Return Me.strObservacao
        End Get
        Set(ByVal value As String)
            If value.Length > 1000 Then
                Me.strObservacao = value.Substring(0, 1000)
            Else
                Me.strObservacao = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of Aliquotapis, with no link between the entry and exit rates.
    ''' </summary>
    Public Overridable Shadows Property AliquotaPisSaida() As Double
        Get
            Return Me.dblAliquotaPisSaida
        End Get
        Set(ByVal value As Double)
            Me.dblAliquotaPisSaida = value
        End Set
    End Property

    Public Overridable Shadows Property AliquotaCofinsSaida() As Double
        Get
            Return Me.dblAliquotaCofinsSaida
        End Get
        Set(ByVal value As Double)
            Me.dblAliquotaCofinsSaida = value
        End Set
    End Property

    ''' <summary>
    ''' StatusCalces and StatusVertis each cap at 10 characters.
    ''' </summary>
    Public Overridable Shadows Property StatusCalces() As String
        Get
            Return Me.strStatusCalces
        End Get
        Set(ByVal value As String)
            If value.Length > 10 Then
                Me.strStatusCalces = value.Substring(0, 10)
            Else
                Me.strStatusCalces = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property StatusVertis() As String
        Get
            Return Me.strStatusVertis
        End Get
        Set(ByVal value As String)
            If value.Length > 10 Then
                Me.strStatusVertis = value.Substring(0, 10)
            Else
                Me.strStatusVertis = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CSTIPIENTRADA and CSTIPISAIDA each cap at 2 characters.
    ''' </summary>
    Public Overridable Shadows Property CSTIPIENTRADA() As String
        Get
            Return Me.strCSTIPIENTRADA
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                Me.strCSTIPIENTRADA = value.Substring(0, 2)
            Else
                Me.strCSTIPIENTRADA = value
            End If
        End Set
    End Property

    Public Overridable Shadows Property CSTIPISAIDA() As String
        Get
            Return Me.strCSTIPISAIDA
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                Me.strCSTIPISAIDA = value.Substring(0, 2)
            Else
                Me.strCSTIPISAIDA = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Neither Overridable nor Shadows, so derived classes cannot override it. Text is cut to 7
    ''' characters, so a 9-character value loses its last 2.
    ''' </summary>
    Public Property CEST() As String
        Get
            Return Me.strCEST
        End Get
        Set(ByVal value As String)
            If value.Length > 7 Then
                Me.strCEST = value.Substring(0, 7)
            Else
                Me.strCEST = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the internal list itself, so Add and Remove calls by callers change
    ''' this object directly. The setter keeps the given list by reference and accepts Nothing.
    ''' </summary>
    Public Overridable Property Equivalencias() As List(Of basEquivalencia)
        Get
            Return Me.objEquivalencias
        End Get
        Set(ByVal value As List(Of basEquivalencia))
            Me.objEquivalencias = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the reference it is given, so the group is shared with the caller. The Tela
    ''' constructor and Clone avoid that sharing by assigning a cloned group instead.
    ''' </summary>
    Public Overridable Property Grupo As sa_cad_Grupo.basGrupo
        Get
            Return Me.objGrupo
        End Get
        Set(ByVal value As sa_cad_Grupo.basGrupo)
            Me.objGrupo = value
        End Set
    End Property

#End Region

End Class
