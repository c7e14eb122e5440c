' Holds one classification record from the Classificacao table and builds F2 lookup dialogs over
' the same table. Inicializa loads the version in force at a reference date, meaning the latest
' DtVigencia not after it, and caches the masked code that FormatadoCodigo and
' FormatadoCodigoDescricao return. ValidaClassificacaoDigitada runs Inicializa and then checks
' nature, status and the managing unit through the default UGClassificacao property. Each
' ConsultaF2 method builds SQL text and puts a new clsConsultaF2 into the shared glfConsultaF2
' field. It applies the common settings in MontaConsultaf2, adds the columns and runs the query.
' ListaAnaliticas returns new instances in a Collection keyed by reduced class code.
Imports System.Windows.Forms
Imports VBLibrary.VB6Methods
Imports VBLibrary.DataGridHitTestInfo
Imports VBLibrary.DAODatabase
Imports VBLibrary.DAOQueryDef
Imports VBLibrary.DAORecordset
Imports VBLibrary.DAODBEngine
Imports VBLibrary.ADORecordset
Imports VBLibrary.ADOCommand
Imports VBLibrary.ADOConnection
Imports VBLibrary.ADODB
Imports VBLibrary.ADOX
Imports [AS].Comum.clsConsultaF2


Public Class clsClassificacao
    ''' <summary>
    ''' Key of the record: Inicializa queries by it and UGClassificacao passes it to
    ''' funRetornaUGClassificacao, so it must be loaded before either property is read.
    ''' </summary>
    Dim glfCdClasseReduzido As Integer
    Dim glfCdClassificacao As String = ""
    ''' <summary>
    ''' Masked code cache, filled only by Inicializa through FormataCodigo; it stays empty on
    ''' instances filled through the properties, such as those built by ListaAnaliticas.
    ''' </summary>
    Dim glfCdClassificacaoFormat As String = ""
    Dim glfDsClassificacao As String = ""
    Dim glfNrNivel As Byte
    Dim glfInNatureza As String = ""
    Dim glfDtVigencia As Date
    Dim glfInSituacao As String = ""
    Dim glfAnoInicioVigenciaMascara As Short
    Dim glfCODIGO_NATUREZA_BEM As Byte
    ''' <summary>
    ''' None of the queries in this class read or write this value; it changes only through its
    ''' property.
    ''' </summary>
    Dim glfCODIGO_CLASSE_REDUZIDO_PAI As Integer
    ''' <summary>
    ''' Replaced by a fresh instance at the start of every ConsultaF2 method, so settings never
    ''' carry over between lookups.
    ''' </summary>
    Dim glfConsultaF2 As [AS].Comum.clsConsultaF2

    Dim glfUGClassificacao As Short

    Public Property CdClasseReduzido() As Integer
        Get
            CdClasseReduzido = glfCdClasseReduzido
        End Get
        Set(ByVal pCdClasseReduzido As Integer)
            glfCdClasseReduzido = pCdClasseReduzido
        End Set
    End Property

    Public Property CODIGO_CLASSE_REDUZIDO_PAI() As Integer
        Get
            CODIGO_CLASSE_REDUZIDO_PAI = glfCODIGO_CLASSE_REDUZIDO_PAI
        End Get
        Set(ByVal pCODIGO_CLASSE_REDUZIDO_PAI As Integer)
            glfCODIGO_CLASSE_REDUZIDO_PAI = pCODIGO_CLASSE_REDUZIDO_PAI
        End Set
    End Property

    Public Property cdClassificacao() As String
        Get
            cdClassificacao = glfCdClassificacao
        End Get
        Set(ByVal pcdClassificacao As String)
            glfCdClassificacao = pcdClassificacao
        End Set
    End Property

    Public Property DsClassificacao() As String
        Get
            DsClassificacao = glfDsClassificacao
        End Get
        Set(ByVal pDsClassificacao As String)
            glfDsClassificacao = pDsClassificacao
        End Set
    End Property

    Public Property NrNivel() As Byte
        Get
            NrNivel = glfNrNivel
        End Get
        Set(ByVal pNrNivel As Byte)
            glfNrNivel = pNrNivel
        End Set
    End Property

    Public Property InNatureza() As String
        Get
            InNatureza = glfInNatureza
        End Get
        Set(ByVal pInNatureza As String)
            glfInNatureza = pInNatureza
        End Set
    End Property

    ''' <summary>
    ''' FormataCodigo picks the mask by the year of this date, so it must hold the loaded version's
    ''' date before the code is formatted.
    ''' </summary>
    Public Property DtVigencia() As Date
        Get
            DtVigencia = glfDtVigencia
        End Get
        Set(ByVal pDtVigencia As Date)
            glfDtVigencia = pDtVigencia
        End Set
    End Property

    Public Property InSituacao() As String
        Get
            InSituacao = glfInSituacao
        End Get
        Set(ByVal pInSituacao As String)
            glfInSituacao = pInSituacao
        End Set
    End Property

    Public Property AnoInicioVigenciaMascara() As Short
        Get
            AnoInicioVigenciaMascara = glfAnoInicioVigenciaMascara
        End Get
        Set(ByVal pAnoInicioVigenciaMascara As Short)
            glfAnoInicioVigenciaMascara = pAnoInicioVigenciaMascara
        End Set
    End Property

    Public Property CODIGO_NATUREZA_BEM() As Byte
        Get
            CODIGO_NATUREZA_BEM = glfCODIGO_NATUREZA_BEM
        End Get
        Set(ByVal p_Natureza As Byte)
            glfCODIGO_NATUREZA_BEM = p_Natureza
        End Set
    End Property

    ''' <summary>
    ''' Applies the classification mask for the DtVigencia year, read from clsParametrosGerais, to
    ''' the raw code; for a version dated in 2010 it asks for Mascara_Classificacao(2010).
    ''' </summary>
    Private Function FormataCodigo() As String
        Dim lclParametrosGerais As New clsParametrosGerais
        FormataCodigo = supEditaMascara(glfCdClassificacao, lclParametrosGerais.Mascara_Classificacao(Year(DtVigencia)))
    End Function

#Region " Com label "

    ''' <summary>
    ''' Lookup that lists validity dates and descriptions and returns DtVigencia; Por_Ano filters by
    ''' mask year, any other informed filter keeps only the version in force at pDtReferencia for
    ''' each reduced class.
    ''' </summary>
    Public Sub ConsultaF2ClassificacaoPorData(Optional pFiltro As enuFiltroPesquisa = enuFiltroPesquisa.Nao_Informado, _
                                      Optional pAnoReferencia As Short = 0, _
                                      Optional pDtReferencia As Date = #12/30/1899#, _
                                      Optional pCdClassificacao As String = "")

        Dim lcl_SQL As String = Nothing

        lcl_SQL = lcl_SQL & "Select "
        lcl_SQL = lcl_SQL & "  DtVigencia, "
        lcl_SQL = lcl_SQL & "  DsClassificacao, "
        lcl_SQL = lcl_SQL & "  Case InSituacao When 'A' Then 'Ativado' Else 'Desativado' End as DsSituacao "
        lcl_SQL = lcl_SQL & " FROM "
        lcl_SQL = lcl_SQL & " Classificacao "

        ' Complementado ao perceber que as consultas estavam com todos
        ' os itens da tabela Classificação, mesmo quando informado um filtro
        If pFiltro <> enuFiltroPesquisa.Nao_Informado Then
            If pFiltro = enuFiltroPesquisa.Por_Ano Then
                lcl_SQL = lcl_SQL & " Where Classificacao.AnoInicioVigenciaMascara = " & pAnoReferencia
            Else
                ' Correlated subquery: a row survives only if its date equals the greatest
                ' DtVigencia of the same CdClasseReduzido on or before the reference date, e.g.
                ' versions dated 2008 and 2012 with reference 2010 keep only the 2008 row.
                lcl_SQL = lcl_SQL & " Where Classificacao.DtVigencia = (Select Max(C.DtVigencia) FROM Classificacao C "
                lcl_SQL = lcl_SQL & "                                          WHERE C.CdClasseReduzido = Classificacao.CdClasseReduzido "
                lcl_SQL = lcl_SQL & "                                            And C.DtVigencia <= " & supRetornaDataSQL(pDtReferencia) & ") "
            End If

        End If

        If pCdClassificacao <> "" Then
            ' Chooses Where or And depending on whether a filter clause was added above; InStr
            ' compares with case, which matches because both filter branches write the outer
            ' clause as " Where ".
            If InStr(lcl_SQL, "Where") = 0 Then
                lcl_SQL = lcl_SQL & " Where "
            Else
                lcl_SQL = lcl_SQL & " And "
            End If
            ' Single quotes are doubled so the code stays inside the SQL string literal.
            lcl_SQL = lcl_SQL & " CdClassificacao = '" & Replace(pCdClassificacao, "'", "''") & "'"
        End If

        lcl_SQL = lcl_SQL & " ORDER BY "
        lcl_SQL = lcl_SQL & "Classificacao.DtVigencia, Classificacao.DsClassificacao"

        glfConsultaF2 = New [AS].Comum.clsConsultaF2

        ' Must run before the Retorno assignment below, because MontaConsultaf2 sets Retorno to
        ' cdClasseReduzido and this method overrides it.
        MontaConsultaf2()

        Call glfConsultaF2.AdicionaCampoLista("DtVigencia", "Vigência", 12, False, False)
        Call glfConsultaF2.AdicionaCampoLista("DsClassificacao", "Descrição", 30, True, True)
        Call glfConsultaF2.AdicionaCampoLista("DsSituacao", "Situação", 12, False, False)

        glfConsultaF2.SQL = lcl_SQL

        glfConsultaF2.Largura = "5500"

        ' Overrides the default return field so the selected validity date is returned instead of
        ' the reduced code.
        glfConsultaF2.Retorno = "DtVigencia"

        Call glfConsultaF2.ExecutaConsulta(enuTipoConsultaF2.Valor)

    End Sub

    ''' <summary>
    ''' Lookup over all classification columns; the situation filter is applied only in the date
    ''' branch, so pSituacao has no effect when pFiltro is Nao_Informado or Por_Ano.
    ''' </summary>
    Public Sub ConsultaF2Classificacao(Optional pFiltro As enuFiltroPesquisa = enuFiltroPesquisa.Nao_Informado, _
                                       Optional pAnoVigencia As Short = 0, _
                                       Optional pDtReferencia As Date = #12/30/1899#, _
                                       Optional pSituacao As enuSituacaoClassificacao = enuSituacaoClassificacao.Nao_Informada)

        Dim lcl_SQL As String = Nothing

        lcl_SQL = lcl_SQL & "Select CdClassificacao, "
        lcl_SQL = lcl_SQL & "  InNatureza, "
        lcl_SQL = lcl_SQL & "  CdClasseReduzido, "
        lcl_SQL = lcl_SQL & "  DsClassificacao, "
        lcl_SQL = lcl_SQL & "  DtVigencia, "
        lcl_SQL = lcl_SQL & "  Case InSituacao When 'A' Then 'Ativado' Else 'Desativado' End as DsSituacao "
        lcl_SQL = lcl_SQL & " FROM "
        lcl_SQL = lcl_SQL & " Classificacao "

        If pFiltro <> enuFiltroPesquisa.Nao_Informado Then

            If pFiltro = enuFiltroPesquisa.Por_Ano Then

                lcl_SQL = lcl_SQL & " Where Classificacao.AnoInicioVigenciaMascara = " & pAnoVigencia

            Else

                lcl_SQL = lcl_SQL & " Where Classificacao.DtVigencia = (Select Max(C2.DtVigencia) from Classificacao C2 "
                lcl_SQL = lcl_SQL & "                                          Where C2.CdClasseReduzido = Classificacao.CdClasseReduzido "
                lcl_SQL = lcl_SQL & "                                            And C2.DtVigencia <= " & supRetornaDataSQL(pDtReferencia) & ")"

                ' Maps Ativada to 'A' and any other informed situation to 'D', the same codes the
                ' Case expression above shows as Ativado and Desativado.
                If pSituacao <> enuSituacaoClassificacao.Nao_Informada Then
                    lcl_SQL = lcl_SQL & " and Classificacao.InSituacao = '"
                    If pSituacao = enuSituacaoClassificacao.Ativada Then
                        lcl_SQL = lcl_SQL & "A"
                    Else
                        lcl_SQL = lcl_SQL & "D"
                    End If
                    lcl_SQL = lcl_SQL & "'"
                End If

            End If

        End If

        lcl_SQL = lcl_SQL & " ORDER BY "
        lcl_SQL = lcl_SQL & "Classificacao.dsClassificacao,"
        lcl_SQL = lcl_SQL & "Classificacao.DtVigencia"

        glfConsultaF2 = New [AS].Comum.clsConsultaF2

        MontaConsultaf2()

        Call glfConsultaF2.AdicionaCampoLista("CdClassificacao", "Código", 16, False, False)
        Call glfConsultaF2.AdicionaCampoLista("InNatureza", "Tipo", 6, False, False)
        Call glfConsultaF2.AdicionaCampoLista("CdClasseReduzido", "Reduzido", 9, False, False)
        Call glfConsultaF2.AdicionaCampoLista("DsClassificacao", "Descrição", 30, True, True)
        Call glfConsultaF2.AdicionaCampoLista("DtVigencia", "Vigência", 12, False, False)
        Call glfConsultaF2.AdicionaCampoLista("DsSituacao", "Situação", 12, False, False)

        glfConsultaF2.SQL = lcl_SQL

        glfConsultaF2.Largura = "8500"

        ' Overrides the default set by MontaConsultaf2, so it must stay after that call.
        glfConsultaF2.Retorno = "CdClassificacao DtVigencia"

        Call glfConsultaF2.ExecutaConsulta(enuTipoConsultaF2.Valor)

    End Sub

    ''' <summary>
    ''' Lookup by reduced class where every filter is optional; the Retorno value stays
    ''' cdClasseReduzido as set by MontaConsultaf2.
    ''' </summary>
    Public Sub ConsultaF2ClasseReduzida(Optional pDtReferencia As Date = #12/30/1899#, _
                                        Optional pSituacao As enuSituacaoClassificacao = enuSituacaoClassificacao.Nao_Informada, _
                                        Optional pListaCdClasseReduzido As String = Nothing)

        Dim lcl_SQL As String = Nothing

        lcl_SQL = lcl_SQL & "Select CdClassificacao, "
        lcl_SQL = lcl_SQL & "  InNatureza, "
        lcl_SQL = lcl_SQL & "  CdClasseReduzido, "
        lcl_SQL = lcl_SQL & "  DsClassificacao, "
        lcl_SQL = lcl_SQL & "  DtVigencia, "
        lcl_SQL = lcl_SQL & "  Case InSituacao When 'A' Then 'Ativado' Else 'Desativado' End as DsSituacao "
        lcl_SQL = lcl_SQL & "  FROM "
        lcl_SQL = lcl_SQL & "  Classificacao "
        lcl_SQL = lcl_SQL & "  Where "
        ' "1 = 1" gives a WHERE clause that is always present, so each optional filter below can
        ' append with " and " whatever the combination.
        lcl_SQL = lcl_SQL & "  1 = 1 "
        ' #12/30/1899# is the default of pDtReferencia, so the version filter applies only when a
        ' later date is passed.
        If pDtReferencia > #12/30/1899# Then
            lcl_SQL = lcl_SQL & " and Classificacao.DtVigencia = (SELECT Max(C.DtVigencia) FROM CLASSIFICACAO C "
            lcl_SQL = lcl_SQL & "                                   Where C.CdClasseReduzido = Classificacao.CdClasseReduzido "
            lcl_SQL = lcl_SQL & "                                     AND C.DtVigencia <= " & supRetornaDataSQL(pDtReferencia) & ")"
        End If
        If pSituacao <> enuSituacaoClassificacao.Nao_Informada Then
            lcl_SQL = lcl_SQL & " and Classificacao.InSituacao = '"
            If pSituacao = enuSituacaoClassificacao.Ativada Then
                lcl_SQL = lcl_SQL & "A"
            Else
                lcl_SQL = lcl_SQL & "D"
            End If
            lcl_SQL = lcl_SQL & "'"
        End If
        ' VB compares a Nothing string as equal to "", so both Nothing and an empty list skip this
        ' filter.
        If pListaCdClasseReduzido <> Nothing Then
            ' The list goes into the IN clause as given, so it must already be comma-separated
            ' numeric codes, e.g. "10,25,31".
            lcl_SQL = lcl_SQL & " and Classificacao.CdClasseReduzido in (" & pListaCdClasseReduzido & ")"
        End If
        lcl_SQL = lcl_SQL & " Order by "
        lcl_SQL = lcl_SQL & "Classificacao.dsClassificacao,Classificacao.DtVigencia"


        glfConsultaF2 = New [AS].Comum.clsConsultaF2

        MontaConsultaf2()

        Call glfConsultaF2.AdicionaCampoLista("CdClassificacao", "Código", 16, False, False)
        Call glfConsultaF2.AdicionaCampoLista("InNatureza", "Tipo", 6, False, False)
        Call glfConsultaF2.AdicionaCampoLista("CdClasseReduzido", "Reduzido", 9, False, False)
        Call glfConsultaF2.AdicionaCampoLista("DsClassificacao", "Descrição", 30, True, True)
        Call glfConsultaF2.AdicionaCampoLista("DtVigencia", "Vigência", 12, False, False)
        Call glfConsultaF2.AdicionaCampoLista("DsSituacao", "Situação", 12, False, False)

        glfConsultaF2.SQL = lcl_SQL

        glfConsultaF2.Largura = "8500"

        Call glfConsultaF2.ExecutaConsulta(enuTipoConsultaF2.Valor)


    End Sub

    ''' <summary>
    ''' Lookup limited to analytic classifications (InNatureza 'A') at their version in force on
    ''' pDtReferencia, joined to their accounting accounts to show the managing unit.
    ''' </summary>
    Public Sub ConsultaF2ClasseReduzidaPorUG(Optional pCdUG As Short = -1, _
                                             Optional pDtReferencia As Date = #12/30/1899#, _
                                             Optional pSituacao As enuSituacaoClassificacao = enuSituacaoClassificacao.Nao_Informada, _
                                             Optional pListaCdClasseReduzido As String = Nothing)

        Dim lcl_SQL As String = Nothing

        lcl_SQL = lcl_SQL & "SELECT "
        lcl_SQL = lcl_SQL & "  C.CdClassificacao as CdClassificacao, "
        lcl_SQL = lcl_SQL & "  C.InNatureza as InNatureza, "
        lcl_SQL = lcl_SQL & "  C.CdClasseReduzido as CdClasseReduzido, "
        lcl_SQL = lcl_SQL & "  C.DsClassificacao as DsClassificacao, "
        lcl_SQL = lcl_SQL & "  C.DtVigencia as DtVigencia, "
        lcl_SQL = lcl_SQL & "  Case C.InSituacao When 'A' Then 'Ativado' Else 'Desativado' End as DsSituacao, "
        ' Pads the managing unit code to four digits, e.g. 7 becomes "0007" and 1234 stays "1234".
        lcl_SQL = lcl_SQL & "  RIGHT('0000' + CAST(CC.cdUnidadeGestora as VARCHAR(4)),4) AS CdUnidadeGestora "
        lcl_SQL = lcl_SQL & "  FROM "
        lcl_SQL = lcl_SQL & "  Classificacao C "

        ' Sempre buscar a C/Cont, independente de filtrar por UG
        ' 22/09/2008
        lcl_SQL = lcl_SQL & "    LEFT JOIN ClassificacaoXContaContabil CxCC "
        ' Classification links to accounting accounts by reduced code, and the account is matched
        ' by code and fiscal year.
        lcl_SQL = lcl_SQL & "      ON C.cdClasseReduzido = CxCC.CdClasseReduzido "
        lcl_SQL = lcl_SQL & "    LEFT JOIN ContaContabil CC "
        lcl_SQL = lcl_SQL & "      ON CxCC.CdContaContabil = CC.CdContaContabil AND "
        lcl_SQL = lcl_SQL & "         CxCC.AnoExercicioContabil = CC.AnoExercicio "

        lcl_SQL = lcl_SQL & "  WHERE "
        lcl_SQL = lcl_SQL & "  C.InNatureza = 'A' AND "
        lcl_SQL = lcl_SQL & "  C.DtVigencia =  (Select Max(C2.DtVigencia) from Classificacao C2 "
        lcl_SQL = lcl_SQL & "                     Where C.CdClasseReduzido = C2.CdClasseReduzido And "
        ' Unlike ConsultaF2ClasseReduzida, the version filter is always applied here, using the
        ' default date when none is passed.
        lcl_SQL = lcl_SQL & "                           C2.DtVigencia <= " & supRetornaDataSQL(pDtReferencia)
        ' The trailing AND joins the account-year condition appended next; because that condition
        ' tests a CxCC column, rows with no link for the year of pDtReferencia are dropped.
        lcl_SQL = lcl_SQL & "                  ) AND "
        ' Não deveria ser relacionado com o ano corrente, porque nem sempre a 
        ' classificação do ano atual vai possuir relacinamento com 
        ' contas contábeis... por exemplo, vamos tentar empenhar em 2002 e não foi
        ' feita a conta contábil, ou não pode ser feita conta contábil quando estamos
        ' em 2003, por regras contábeis...

        lcl_SQL = lcl_SQL & "  CXCC.AnoExercicioContabil = " & Year(pDtReferencia)

        ' Same 'A'/'D' mapping as the other lookups, added only when a situation is informed.
        If pSituacao <> enuSituacaoClassificacao.Nao_Informada Then
            lcl_SQL = lcl_SQL & " AND C.InSituacao = '"
            If pSituacao = enuSituacaoClassificacao.Ativada Then
                lcl_SQL = lcl_SQL & "A"
            Else
                lcl_SQL = lcl_SQL & "D"
            End If
            lcl_SQL = lcl_SQL & "'"
        End If

        ' Sempre buscar todas as UG, independente de filtrar por UG
        ' 22/09/2008
        If pCdUG >= 0 Then
            ' With pCdUG >= 0 a row passes when its unit equals pCdUG, is 9990 or above, or is
            ' null; e.g. pCdUG 12 accepts units 12, 9995 and missing. The default -1 skips the
            ' filter.
            lcl_SQL = lcl_SQL & " AND (CC.CdUnidadeGestora = " & pCdUG & " or CC.CdUnidadeGestora >= 9990 OR CC.cdUnidadeGestora IS NULL)"
        End If

        If pListaCdClasseReduzido <> Nothing Then
            lcl_SQL = lcl_SQL & " AND C.CdClasseReduzido in (" & pListaCdClasseReduzido & ") "
        End If

        lcl_SQL = lcl_SQL & " ORDER BY "
        lcl_SQL = lcl_SQL & " C.dsClassificacao, "
        lcl_SQL = lcl_SQL & " C.DtVigencia "

        glfConsultaF2 = New [AS].Comum.clsConsultaF2

        MontaConsultaf2()

        Call glfConsultaF2.AdicionaCampoLista("CdUnidadeGestora", "UG", 10, False, False)
        Call glfConsultaF2.AdicionaCampoLista("CdClassificacao", "Código", 16, False, False)
        Call glfConsultaF2.AdicionaCampoLista("InNatureza", "Tipo", 6, False, False)
        Call glfConsultaF2.AdicionaCampoLista("CdClasseReduzido", "Reduzido", 9, False, False)
        Call glfConsultaF2.AdicionaCampoLista("DsClassificacao", "Descrição", 30, True, True)
        Call glfConsultaF2.AdicionaCampoLista("DtVigencia", "Vigência", 12, False, False)
        Call glfConsultaF2.AdicionaCampoLista("DsSituacao", "Situação", 12, False, False)

        glfConsultaF2.SQL = lcl_SQL

        ' Wider than the other lookups because of the extra UG column.
        glfConsultaF2.Largura = "9500"

        Call glfConsultaF2.ExecutaConsulta(enuTipoConsultaF2.Valor)

    End Sub

    ''' <summary>
    ''' Settings shared by all lookups; it expects glfConsultaF2 to have just been created, and
    ''' callers that need another return field set Retorno after this call.
    ''' </summary>
    Private Sub MontaConsultaf2()

        glfConsultaF2.TituloConsulta = "Classificação"
        glfConsultaF2.NomeTabela = ""
        glfConsultaF2.Retorno = "cdClasseReduzido"

    End Sub

#End Region

    ''' <summary>
    ''' Loads the version of pCdClasseReduzido in force at pDtReferencia into this instance; returns
    ''' True only when a row is found, and False on query failure, no row or exception.
    ''' </summary>
    Public Function Inicializa(pCdClasseReduzido As Integer, pDtReferencia As Date) As Boolean

        Inicializa = False

        Dim lcl_Rst As DAORecordset = Nothing

        ' TOP 1 with ORDER BY dtVigencia DESC picks the latest version not after the reference
        ' date, e.g. versions 2008-01-01 and 2012-01-01 with reference 2010-06-30 load the 2008
        ' row.
        Try

            ' Buscar a classificação e pegar a vigência antes ou até a data referência
            If Not supConsultaSQL(Nothing _
                                  & " SELECT TOP 1 cdClasseReduzido," _
                                  & "        cdClassificacao," _
                                  & "        dsClassificacao," _
                                  & "        nrNivel," _
                                  & "        inNatureza," _
                                  & "        DtVigencia," _
                                  & "        InSituacao," _
                                  & "        AnoInicioVigenciaMascara," _
                                  & "        CODIGO_NATUREZA_BEM" _
                                  & "  FROM CLASSIFICACAO " _
                                  & " WHERE cdClasseReduzido = " & pCdClasseReduzido _
                                  & "   AND dtVigencia <= " & fugAjustaCampoSQL(pDtReferencia, SULibrary.enuContainerDataType.Data, False) _
                                  & " ORDER BY dtVigencia DESC", , glbDataBaseODBC, lcl_Rst) Then
                ' Leaves the result False and the fields as they were when the query cannot run.
                Exit Function
            End If

            ' With no version on or before the date the fields keep their previous values and the
            ' result stays False.
            If Not lcl_Rst.EOF Then
                glfCdClasseReduzido = lcl_Rst.Field("cdClasseReduzido").Value
                glfCdClassificacao = lcl_Rst.Field("CdClassificacao").Value
                glfDsClassificacao = lcl_Rst.Field("DsClassificacao").Value
                glfNrNivel = lcl_Rst.Field("NrNivel").Value
                glfInNatureza = lcl_Rst.Field("InNatureza").Value
                ' DtVigencia is stored before FormataCodigo is called below, since the mask is
                ' chosen by its year.
                glfDtVigencia = CDate6(lcl_Rst.Field("DtVigencia").Value)
                glfInSituacao = lcl_Rst.Field("InSituacao").Value
                glfAnoInicioVigenciaMascara = lcl_Rst.Field("AnoInicioVigenciaMascara").Value
                glfCODIGO_NATUREZA_BEM = lcl_Rst.Field("CODIGO_NATUREZA_BEM").Value
                'Pega o valor já formatado
                glfCdClassificacaoFormat = FormataCodigo()
                Inicializa = True
            End If

            ' Closed only on the normal path; an exception goes straight to supTrataErro.
            lcl_Rst.Close()

        Catch ex As Exception

            ' Errors are reported through supTrataErro and the function returns False.
            supTrataErro(Err, Nothing)

        End Try

    End Function

    ''' <summary>
    ''' Returns every analytic classification at its version in force on pDtReferencia, one new
    ''' instance per row keyed by reduced code; returns Nothing if the query cannot run or an error
    ''' is caught.
    ''' </summary>
    Public Function ListaAnaliticas(pDtReferencia As Date) As Collection

        Dim lcl_Rst As DAORecordset
        Dim lcl_Classificacao As clsClassificacao

        Dim lcl_Colecao As New Collection

        Try

            ' The inner TOP 1 ... ORDER BY DtVigencia DESC gives, for each reduced class, the
            ' latest date on or before the reference, the same rule Inicializa applies to a single
            ' class.
            If Not supConsultaSQL(Nothing _
                                  & " SELECT cdClasseReduzido," _
                                  & "        cdClassificacao," _
                                  & "        dsClassificacao," _
                                  & "        nrNivel," _
                                  & "        inNatureza," _
                                  & "        DtVigencia," _
                                  & "        InSituacao," _
                                  & "        AnoInicioVigenciaMascara," _
                                  & "        CODIGO_NATUREZA_BEM" _
                                  & "   FROM CLASSIFICACAO C" _
                                  & "  WHERE inNatureza = 'A'" _
                                  & "    AND dtVigencia = ( SELECT TOP 1 DtVigencia FROM CLASSIFICACAO" _
                                  & "                        WHERE CdClasseReduzido = C.CdClasseReduzido" _
                                  & "                          AND DtVigencia <= " & supRetornaDataSQL(pDtReferencia) _
                                  & "                        ORDER BY DtVigencia DESC)", , glbDataBaseODBC, lcl_Rst) Then
                Exit Function
            End If

            Do While Not lcl_Rst.EOF

                ' A new instance per row, so the items are independent; FormataCodigo is not
                ' called for them.
                lcl_Classificacao = New clsClassificacao

                lcl_Classificacao.CdClasseReduzido = lcl_Rst.Field("cdClasseReduzido").Value
                lcl_Classificacao.cdClassificacao = lcl_Rst.Field("CdClassificacao").Value
                lcl_Classificacao.DsClassificacao = lcl_Rst.Field("DsClassificacao").Value
                lcl_Classificacao.NrNivel = lcl_Rst.Field("NrNivel").Value
                lcl_Classificacao.InNatureza = lcl_Rst.Field("InNatureza").Value
                lcl_Classificacao.DtVigencia = CDate6(lcl_Rst.Field("DtVigencia").Value)
                lcl_Classificacao.InSituacao = lcl_Rst.Field("InSituacao").Value
                lcl_Classificacao.AnoInicioVigenciaMascara = lcl_Rst.Field("AnoInicioVigenciaMascara").Value
                lcl_Classificacao.CODIGO_NATUREZA_BEM = lcl_Rst.Field("CODIGO_NATUREZA_BEM").Value
                ' Collection.Add raises an error on a repeated key, so two rows for the same
                ' reduced class end in the Catch and the function returns Nothing.
                lcl_Colecao.Add(lcl_Classificacao, CStr(lcl_Classificacao.CdClasseReduzido), , )

                lcl_Rst.MoveNext()

            Loop

            lcl_Rst.Close()

            ' Assigned only after the loop completes, so callers never get a partly filled
            ' collection.
            ListaAnaliticas = lcl_Colecao

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Function

    ''' <summary>
    ''' Checks a typed reduced class in a fixed order: it must exist at the date, be analytic when
    ''' required, be active, and be linked to the informed managing unit. The first failure sets
    ''' pMensagem and returns False.
    ''' </summary>
    Public Function ValidaClassificacaoDigitada(pCdClasseRed As Integer, _
                                                pDtReferencia As Date, _
    pCdUG As Short, _
                                                pSomenteAnalitica As Boolean, _
                                                ByRef pMensagem As String) As Boolean

        Try
            ValidaClassificacaoDigitada = False
            'Inicializa Local
            If Not Inicializa(pCdClasseRed, pDtReferencia) Then
                pMensagem = "Classificação não cadastrada."
                Exit Function
            End If
            'Se for para pesquisar somente analíticas e a classificação selecionada não for
            'analítica retorna uma mensagem para a tela e sai fora imediatamente
            If pSomenteAnalitica And Me.InNatureza = "S" Then
                pMensagem = "Informe uma Classificação Analítica."
                Exit Function
            End If
            ' Status "D" is rejected whatever the other arguments are.
            If Me.InSituacao = "D" Then
                pMensagem = "O código de classificação informado encontra-se desativado no sistema. Utilização não permitida."
                Exit Function
            End If

            ' Para não dar saída por essa falta, o pessoal vai criando sem fazer C/Cont... depois de certo tempo está dificil fazer as C/Cont
            Dim lclUGClassificacao As Short = Me(pDtReferencia)
            If lclUGClassificacao <> -1 Then
                ' Units 9990 and above are accepted for any informed unit, e.g. classification
                ' unit 9995 with pCdUG 3 passes, unit 5 with pCdUG 3 fails.
                If lclUGClassificacao <> pCdUG And lclUGClassificacao < 9990 Then
                    pMensagem = "Esta Classificação não está ligada à Unidade Gestora informada."
                    Exit Function
                End If
            Else
                pMensagem = "Não foi encontrada uma Conta Contábil relacionada a esta Classificação para o ano " & Year(pDtReferencia) & "." & vbCrLf & "Esse relacionamento poderá ser realizado na funcionalidade Tabelas / Relacionamentos da Classificação."
                Exit Function
            End If

            ' Reached only when every check above passes.
            ValidaClassificacaoDigitada = True

        Catch ex As Exception

            ' Any exception is reported and the result stays False.
            supTrataErro(Err, Nothing)

        End Try

    End Function

    ''' <summary>
    ''' Default property, so instance(date) works; each read calls funRetornaUGClassificacao again
    ''' with the current reduced code and the given date.
    ''' </summary>
    Default Public ReadOnly Property UGClassificacao(ByVal pDtReferencia As Date) As Short
        Get
            UGClassificacao = funRetornaUGClassificacao(glfCdClasseReduzido, pDtReferencia)
        End Get
    End Property
    ''' <summary>
    ''' Returns the masked code cached by the last successful Inicializa, or an empty string if it
    ''' never succeeded.
    ''' </summary>
    Public ReadOnly Property FormatadoCodigo() As String
        Get
            FormatadoCodigo = glfCdClassificacaoFormat
        End Get
    End Property
    ''' <summary>
    ''' Joins the masked code and description with " - ", e.g. masked code, then " - ", then the
    ''' description text.
    ''' </summary>
    Public ReadOnly Property FormatadoCodigoDescricao() As String
        Get
            FormatadoCodigoDescricao = glfCdClassificacaoFormat & " - " & glfDsClassificacao
        End Get
    End Property
End Class
