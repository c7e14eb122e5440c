' Holds general settings: a digit count that yields a '#' mask, a key/value list loaded from
' PARAMETROSGERAIS, and a Boolean rule over process type, glbUF and year. InicializaParametros
' must run before RetornaValorParametro, because the lookup searches the list that
' InicializaParametros fills. clsParametrosGeraisItem is the element type of that list.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports [AS].Comum.modXLIB
Imports LC.Comum.modLCLIB
Public Class clsParametrosGerais
    Dim glfNumeroDigitosObjPadrao As Integer = 0
    Public Property NrDigitosObjPadrao() As Integer
        Get
            Return glfNumeroDigitosObjPadrao
        End Get
        Set(ByVal Value As Integer)
            glfNumeroDigitosObjPadrao = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a mask with as many '#' characters as NrDigitosObjPadrao; for example, 3 gives "###".
    ''' Zero shows a critical message and returns Nothing. Values outside 1 to 5 match no case, and
    ''' the getter also ends with Nothing.
    ''' </summary>
    ReadOnly Property MascaraObjPadrao() As String
        Get
            If glfNumeroDigitosObjPadrao = 0 Then
                supSMsgBox("Não foi inicializado o campo 'Número de Dígitos'." & vbCrLf & "Operação abortada, verifique.", vbCritical)
                Return Nothing
            End If
            Select Case glfNumeroDigitosObjPadrao
                Case 1 : Return "#"
                Case 2 : Return "##"
                Case 3 : Return "###"
                Case 4 : Return "####"
                Case 5 : Return "#####"
            End Select
        End Get

    End Property

    Dim glfListaParametros As List(Of clsParametrosGeraisItem)
    Public ReadOnly Property ListaParametros() As List(Of clsParametrosGeraisItem)
        Get
            Return glfListaParametros
        End Get
    End Property

    ''' <summary>
    ''' Loads the list only on the first call. The list is created before the query runs, so if the
    ''' query fails the list stays empty and later calls do not retry.
    ''' </summary>
    Public Sub InicializaParametros()
        Dim lrecDados As DAORecordset

        Try
            If glfListaParametros Is Nothing Then
                glfListaParametros = New List(Of clsParametrosGeraisItem)

                If supConsultaSQL("SELECT dsChave, dsValor FROM PARAMETROSGERAIS", 512, glbDataBaseODBC, lrecDados) Then
                    With lrecDados
                        While Not (.EOF)
                            glfListaParametros.Add(New clsParametrosGeraisItem(CStr(lrecDados.Fields("dsChave").Value), CStr(lrecDados.Fields("dsValor").Value)))
                            .MoveNext()
                        End While
                        .Close()
                        lrecDados = Nothing
                    End With
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Function RetornaValorParametro(ByVal pParametro As String) As String
        Try
            ' Matches case-insensitively on any key that contains pParametro and takes the first
            ' match in load order. For example, "abc" finds a key "XABCY", and an empty pParametro
            ' matches the first key. No match gives "".
            Dim Result As clsParametrosGeraisItem = glfListaParametros.Where(Function(x) x.DsChave.ToLower.Contains(pParametro.ToLower)).FirstOrDefault()
            If (Result Is Nothing) Then
                Return ""
            Else
                Return Result.DsValor
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only for pcoPLO or pcoPCOAnual, and then when glbUF is PR or SC with glbExercicio after
    ''' 2007, when glbUF is RS with pAnoProcesso 2017 or later, or when funNrserie returns True. For
    ''' example, pcoPLO in RS with year 2016 depends on funNrserie alone. Or and And do not
    ''' short-circuit, so funNrserie runs on every call.
    ''' </summary>
    Public Function DispensasLimiteJustificativaMesmaSequencia(ByVal pTipoProcesso As Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso, ByVal pAnoProcesso As Short) As Boolean
        Return (((pTipoProcesso = Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.pcoPLO Or pTipoProcesso = Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.pcoPCOAnual) And (Global.[AS].Comum.modXLIB.glbUF.Value = "PR" Or Global.[AS].Comum.modXLIB.glbUF.Value = "SC") And glbExercicio > 2007) _
                Or ((pTipoProcesso = Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.pcoPLO Or pTipoProcesso = Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.pcoPCOAnual) And Global.[AS].Comum.modXLIB.glbUF.Value = "RS" And pAnoProcesso >= 2017) _
                Or ((pTipoProcesso = Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.pcoPLO Or pTipoProcesso = Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.pcoPCOAnual) And Global.[AS].Comum.modControleVersao.funNrserie("03081033037")))
    End Function

End Class

''' <summary>
''' Key/value pair for one PARAMETROSGERAIS row; ToString joins the two as "key - value".
''' </summary>
Public Class clsParametrosGeraisItem
    Private glfDsChave As String
    Private glfDsValor As String

    Public Property DsChave() As String
        Get
            Return glfDsChave
        End Get
        Set(ByVal Value As String)
            glfDsChave = Value
        End Set
    End Property

    Public Property DsValor() As String
        Get
            Return glfDsValor
        End Get
        Set(ByVal Value As String)
            glfDsValor = Value
        End Set
    End Property
    Public Sub New(ByVal pDsChave As String, ByVal pDsValor As String)
        glfDsChave = pDsChave
        glfDsValor = pDsValor
    End Sub

    Public Overrides Function ToString() As String
        Return glfDsChave & " - " & glfDsValor
    End Function

End Class
