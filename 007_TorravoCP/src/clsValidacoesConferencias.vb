' Loads and describes validation rules for one unit or a group of units (cdUnidadeGestora), and
' decides which rules can be exported. Callers first configure the object through the write-only
' properties; setting the unit or unit group fills glfinGrupoUnidadeGestora and
' cGrupoUnidadeGestora, and CarregarRegras reads both. CarregarRegras and CarregarRegra read the
' rules from the PPA rule and period tables and attach the latest status stored in
' ValidacoesResultado for the requested month. The progress window, the events and the account
' balance query are helpers for the rule executions run elsewhere in the class.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class clsValidacoesConferencias

    Private glfDescricaoBarraProgressoRegra As String = ""
    Private glfDescricaoBarraProgressoUG As String = ""
    ''' <summary>
    ''' Screen controls handed in by the caller through the LabelProcesso and BarraProgresso
    ''' properties below.
    ''' </summary>
    Private glfLabelProgressoRegra As VBLibrary.VB6Label
    Private glfLabelProgressoUG As VBLibrary.VB6Label
    Private glfBarraProgressoRegra As VBLibrary.VB6ProgressBar
    Private glfBarraProgressoUG As VBLibrary.VB6ProgressBar

    Private glfUsaBarraProgressoTela As Boolean
    Private glfValidacaoPreEncerramento As Boolean
    Private glfDesconsiderarMovimentoEncerramento As Boolean
    'Mês em que será executada a regra
    Private glfMesRegra As Short
    'Mês informado do encerramento na rotina principal
    Private glfMesRegraInformado As Short

#Region " EVENTOS "

    ''' <summary>
    ''' Raised through OnAoExecutarRegra and OnAoDetalharRegra, which pass the rule id and its
    ''' description.
    ''' </summary>
    Public Event AoExecutarRegra As AoExecutarRegraEventHandler
    Public Event AoDetalharRegra As AoDetalharRegraEventHandler

#End Region
    ''' <summary>
    ''' Created by subInicializaProgresso and set back to Nothing by subFinalizaProgresso.
    ''' </summary>
    Private glfProgresso As SULibrary.clsProgresso
    Private glfUsaContaCorrente As Boolean
    Private glfTipoRegistro As enuTipoRegistro
    ''' <summary>
    ''' Parenthesized, comma-separated list of unit codes, such as "(3,7)". It is concatenated
    ''' straight after "In" in the status query of CarregarRegras.
    ''' </summary>
    Private glfinGrupoUnidadeGestora As String = ""
    ''' <summary>
    ''' Reset to False on every unit load. It becomes True when the unit is given as "9999" and the
    ''' institution type is eReceita.
    ''' </summary>
    Private glfValidaUGConsolidada As Boolean
    ''' <summary>
    ''' One row per unit code, held in the cdUnidadeGestora field. It is rebuilt from scratch by
    ''' each call to CarregarUnidadesGestoras.
    ''' </summary>
    Private cGrupoUnidadeGestora As SULibrary.clsContainer
    ''' <summary>
    ''' Single unit code placed inside the IN clause of the funRetornaSaldo query.
    ''' </summary>
    Private glfcdUnidadeGestora As Short
    Private glfDtExecucao As Date
    Private glfIsExportacao As Boolean

    Private Const CODIGO_REGRAS_VALIDACAO_GRUPO_UG As String = "2,3,9,10,11,12,14,15,16,20,21,22,23,24,30,31,32,33,34,35,36,41,42,44,45,46,47,48,49,50,51,52,53,54,55,56,57,58,59,60,61"
    Private Const DESCRICAO_AJUSTE As String = "Ajuste de Saldos Correntes – CONSIGNAÇÕES A PAGAR CC 27"
    Private Const DESCRICAO_ZERA_SALDO As String = "Ajuste de Saldos Correntes – CONSIGNAÇÕES A PAGAR - Saldo"

    Public WriteOnly Property IsExportacao As Boolean
        Set(value As Boolean)
            Me.glfIsExportacao = value
        End Set
    End Property
    Public WriteOnly Property SetDataExecucacao As Date
        Set(value As Date)
            Me.glfDtExecucao = value
        End Set
    End Property
    Public ReadOnly Property GetTipoRegistro As enuTipoRegistro
        Get
            Return glfTipoRegistro
        End Get
    End Property
    Public WriteOnly Property SetTipoRegistro As enuTipoRegistro
        Set(value As enuTipoRegistro)
            glfTipoRegistro = value
        End Set
    End Property
    ''' <summary>
    ''' A Short value reaches CarregarUnidadesGestoras as its decimal text, so 5 becomes the group
    ''' "(5)".
    ''' </summary>
    Public WriteOnly Property SetUnidadeGestora As Short
        Set(value As Short)
            Call CarregarUnidadesGestoras(value)
        End Set
    End Property
    ''' <summary>
    ''' Accepts "3,7", "(3,7)" or the special value "9999"; CarregarUnidadesGestoras normalizes all
    ''' three forms.
    ''' </summary>
    Public WriteOnly Property SetInGrupoUnidadeGestora As String
        Set(value As String)
            Call CarregarUnidadesGestoras(value)
        End Set
    End Property
    Public WriteOnly Property UsaBarraProgressoTela As Boolean
        Set(value As Boolean)
            glfUsaBarraProgressoTela = value
        End Set
    End Property
    Public WriteOnly Property LabelProcessoRegra As VBLibrary.VB6Label
        Set(value As VBLibrary.VB6Label)
            glfLabelProgressoRegra = value
        End Set
    End Property
    Public WriteOnly Property LabelProcessoUG As VBLibrary.VB6Label
        Set(value As VBLibrary.VB6Label)
            glfLabelProgressoUG = value
        End Set
    End Property
    Public WriteOnly Property BarraProgressoRegra As VBLibrary.VB6ProgressBar
        Set(value As VBLibrary.VB6ProgressBar)
            glfBarraProgressoRegra = value
        End Set
    End Property
    Public WriteOnly Property BarraProgressoUG As VBLibrary.VB6ProgressBar
        Set(value As VBLibrary.VB6ProgressBar)
            glfBarraProgressoUG = value
        End Set
    End Property
    Private glfErroExecucaoRegra As Boolean

    ''' <summary>
    ''' Shared by both unit setters, so it takes Object and converts the value to String on
    ''' assignment. It stores the parenthesized list for SQL and a container with one integer row
    ''' per code.
    ''' </summary>
    Private Sub CarregarUnidadesGestoras(parValor As Object)

        Dim strValor As String = parValor
        Dim arrGrupoUG As String()

        glfValidaUGConsolidada = False

        ' "9999" is replaced by the centralized unit list from fugRetornaUGCentralizada(True).
        ' Only an eReceita institution also switches on consolidated validation.
        If strValor = "9999" Then
            strValor = modFuncoesGerais.fugRetornaUGCentralizada(True)
            If glbTipoInstituicao = enuTipoInstituicao.eReceita Then
                glfValidaUGConsolidada = True
            End If
        End If

        ' Adds parentheses only when they are missing, so "3,7" is stored as "(3,7)". The
        ' parentheses are then stripped again, and the split below receives "3,7" and yields the
        ' codes "3" and "7".
        If VB.Mid(strValor, 1, 1) <> "(" Then
            strValor = "(" & strValor & ")"
        End If

        glfinGrupoUnidadeGestora = strValor
        strValor = VB.Replace(strValor, "(", "")
        strValor = VB.Replace(strValor, ")", "")

        ' A limit of -1 splits on every comma.
        arrGrupoUG = VBLibrary.VB6Methods.Split6(strValor, ",", -1, CompareMethod.Binary)

        ' A new container replaces any earlier group, so a second call does not add to the first
        ' one.
        cGrupoUnidadeGestora = New SULibrary.clsContainer
        cGrupoUnidadeGestora.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.supInteger)

        For Each strCod As String In arrGrupoUG
            cGrupoUnidadeGestora.Insert()
            cGrupoUnidadeGestora.FieldByName("cdUnidadeGestora").AsInteger = strCod
        Next
    End Sub
    Private Sub subInicializaProgresso()
        glfProgresso = New SULibrary.clsProgresso

        glfProgresso.Titulo = "Validações e Conferências"
        glfProgresso.BotaoCancela = False
        glfProgresso.TipoImagem = SULibrary.enuImagemProgresso.supProcesso
        glfProgresso.BarraProgressoVisivel = True
        glfProgresso.MostraJanela()

        glfProgresso.Mensagem(1) = "Executando Validação:"
        glfProgresso.Mensagem(2) = Space(150)
        glfProgresso.Mensagem(4) = Space(150)


    End Sub

    ''' <summary>
    ''' Must follow subInicializaProgresso, because it calls EscondeJanela on glfProgresso before
    ''' clearing the reference.
    ''' </summary>
    Private Sub subFinalizaProgresso()
        glfProgresso.EscondeJanela()
        glfProgresso = Nothing
    End Sub

    ''' <summary>
    ''' After every rule except code 26, rule VC26 is run once more with Nothing. Code 26 itself is
    ''' skipped, so running VC26 does not start a second run of itself.
    ''' </summary>
    Private Sub AposExecutarRegra(parCdCodigo As Short)
        Select Case parCdCodigo
            Case 26
            Case Else
                funValidate_VC26(Nothing)

        End Select
    End Sub
#Region " EVENTOS "
    ''' <summary>
    ''' Thin wrappers, so that code elsewhere in the class raises the events in one place.
    ''' </summary>
    Private Sub OnAoExecutarRegra(parIdRegra As String, pardsRegra As String)
        RaiseEvent AoExecutarRegra(parIdRegra, pardsRegra)
    End Sub
    Private Sub OnAoDetalharRegra(parIdRegra As String, pardsRegra As String)
        RaiseEvent AoDetalharRegra(parIdRegra, pardsRegra)
    End Sub
#End Region
    ''' <summary>
    ''' The fixed lists are VCR codes, VCP01–VCP03, VCXP01, VC17–VC39, VC41 and VC43–VC61. OrElse
    ''' stops at the first match, so the database is read by CanExportar only when no fixed code
    ''' matches. For example, "VC40" and "VC42" fall through to that query.
    ''' </summary>
    Public Function PossuiExportacao(parIdRegra As String) As Boolean
        Return PossuiExportacaVCR(parIdRegra) _
                OrElse parIdRegra = "VCP01" _
                OrElse parIdRegra = "VCP02" _
                OrElse parIdRegra = "VCP03" _
                OrElse parIdRegra = "VCXP01" _
                OrElse parIdRegra = "VC17" _
                OrElse parIdRegra = "VC18" _
                OrElse parIdRegra = "VC19" _
                OrElse parIdRegra = "VC20" _
                OrElse parIdRegra = "VC21" _
                OrElse parIdRegra = "VC22" _
                OrElse parIdRegra = "VC23" _
                OrElse parIdRegra = "VC24" _
                OrElse parIdRegra = "VC25" _
                OrElse parIdRegra = "VC26" _
                OrElse parIdRegra = "VC27" _
                OrElse parIdRegra = "VC28" _
                OrElse parIdRegra = "VC29" _
                OrElse parIdRegra = "VC30" _
                OrElse parIdRegra = "VC31" _
                OrElse parIdRegra = "VC32" _
                OrElse parIdRegra = "VC33" _
                OrElse parIdRegra = "VC34" _
                OrElse parIdRegra = "VC35" _
                OrElse parIdRegra = "VC36" _
                OrElse parIdRegra = "VC37" _
                OrElse parIdRegra = "VC38" _
                OrElse parIdRegra = "VC39" _
                OrElse parIdRegra = "VC41" _
                OrElse parIdRegra = "VC43" _
                OrElse parIdRegra = "VC44" _
                OrElse parIdRegra = "VC45" _
                OrElse parIdRegra = "VC46" _
                OrElse parIdRegra = "VC47" _
                OrElse parIdRegra = "VC48" _
                OrElse parIdRegra = "VC49" _
                OrElse parIdRegra = "VC50" _
                OrElse parIdRegra = "VC51" _
                OrElse parIdRegra = "VC52" _
                OrElse parIdRegra = "VC53" _
                OrElse parIdRegra = "VC54" _
                OrElse parIdRegra = "VC55" _
                OrElse parIdRegra = "VC56" _
                OrElse parIdRegra = "VC57" _
                OrElse parIdRegra = "VC58" _
                OrElse parIdRegra = "VC59" _
                OrElse parIdRegra = "VC60" _
                OrElse parIdRegra = "VC61" _
                OrElse Me.CanExportar(parIdRegra)
    End Function
    ''' <summary>
    ''' Or evaluates every comparison; the result is True for any of the nine listed VCR codes.
    ''' </summary>
    Private Function PossuiExportacaVCR(parIdRegra As String) As Boolean
        Return parIdRegra = "VCR02" Or parIdRegra = "VCR03" Or parIdRegra = "VCR04" Or parIdRegra = "VCR07" Or parIdRegra = "VCR09" Or parIdRegra = "VCR10" Or parIdRegra = "VCR11" Or parIdRegra = "VCR12" Or parIdRegra = "VCR13"
    End Function
    ''' <summary>
    ''' A rule counts as exportable when its TipoRegistro equals enuUsuario. A query error leaves
    ''' through Exit Function, and an unknown rule gives EOF; both return False.
    ''' </summary>
    Private Function CanExportar(parIdRegra As String) As Boolean
        Dim rst As VBLibrary.DAORecordset
        Dim strSQL As String = " SELECT TipoRegistro FROM PPARegrasValidacoes"
        Dim flgCanExportar As Boolean = False
        If supCreateRecordset(strSQL & " WHERE idRegra = " & funSQLAjustaString(parIdRegra), 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.supForwardOnly, glbPlataforma, rst) = SULibrary.enuExecucao.supErro Then
            Exit Function
        Else
            If Not rst.EOF Then
                flgCanExportar = rst.Fields("tipoRegistro").Value = enuTipoRegistro.enuUsuario
            End If
            rst.Close()
        End If
        Return flgCanExportar
    End Function
    ''' <summary>
    ''' Returns credits minus debits for one account, covering the units in glfcdUnidadeGestora and
    ''' movements up to month glfMesRegra. For example, credits of 500 and debits of 200 give 300.
    ''' </summary>
    Private Function funRetornaSaldo(parCdConta As Integer) As Decimal
        Dim vlSaldo As Decimal
        Dim rst As VBLibrary.DAORecordset

        Dim strSQL = "SELECT SUM (vlCreditoLiquido) - SUM (vlDebitoLiquido) Saldo" _
           & "  FROM DATAVIEW_SALDO_CONTA_CONTABIL" _
           & " WHERE cdContaContabil = " & parCdConta _
           & "   AND cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")" _
           & "   AND MONTH(dtMovimento) <= " & glfMesRegra
        ' On a query error the function exits and returns the Decimal default of 0.
        If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.supForwardOnly, glbPlataforma, rst) = SULibrary.enuExecucao.supErro Then
            Exit Function
        End If

        If Not rst.EOF Then
            ' SUM yields NULL when no movement matches, and that case becomes 0.
            vlSaldo = IIf(IsNull(rst.Fields("saldo").Value), 0, rst.Fields("saldo").Value)
        End If
        rst.Close()

        Return vlSaldo

    End Function
    ''' <summary>
    ''' Builds the comma-separated list of rule codes (cdCodigo) that CarregarRegras leaves out.
    ''' </summary>
    Private Function funRetornaRegrasIgnoradas() As String
        Dim strRegras As String = ""
        Dim objARSRV As New ParametrosARSRV
        ' Codes 41, 46 and 55 are always left out, so the list is never empty when the checks
        ' below run. The IIf guards therefore always insert a comma.
        strRegras = "41,46,55"
        If Not objARSRV.UtilizaEditorRegras Then
            ' Without the rule editor, rule 25 is left out.
            strRegras &= ",25"
        End If
        'Se tiver liberação para o Editor de Regras e a empresa utiliza o arquivo interface para validações, deve ser validado
        If Not objARSRV.UtilizaEditorRegras AndAlso Not objARSRV.UtilizaArquivoInterface Then
            strRegras &= ",6"
        End If
        ' Each check below adds one code when its module, license or setting is missing. For
        ' example, with the rule editor off and every other check passing, the result is
        ' "41,46,55,25".
        If glbMovimentoControleDisp = 1 Then
            strRegras &= IIf(strRegras <> "", ",", "") & "26"
        End If

        If Not fugIntegradoLC() Then
            strRegras &= IIf(strRegras <> "", ",", "") & "31"
        End If

        If Not fugValidaLicencaUsoSistema(enumSistema.TORRAVO_ST) Then
            strRegras &= IIf(strRegras <> "", ",", "") & "32"
        End If
        If Not fugUtilizaControleContaCorrente(True, False, True) Then
            strRegras &= IIf(strRegras <> "", ",", "") & "23"
        End If
        If Not fugIntegradoPP() Then
            ' Concatenating the enum member adds its numeric value to the list, not its name.
            strRegras &= IIf(strRegras <> "", ",", "") & enuCodigoRegra.mImportacao_VC42
        End If

        Return strRegras
    End Function
    ''' <summary>
    ''' Returns active rules at their latest validity, limited to those used in month pardtMes, each
    ''' with the most recent status for the current unit group. A failed query returns Nothing. A
    ''' runtime error shows a message and also returns Nothing.
    ''' </summary>
    Public Function CarregarRegras(Optional parWhere As String = "", Optional pardtMes As Short = 0, Optional parRetornaImpeditivas As Boolean = False) As SULibrary.clsContainer
        Dim strSQL As String = ""
        Dim strRegrasIgnoradas As String = ""
        Dim cRegras As New SULibrary.clsContainer
        Dim cRegrasImpeditivas As New SULibrary.clsContainer
        Dim rstLeitura As VBLibrary.DAORecordset
        Dim cdUnidadeGestora As Short

        On Error GoTo Err_Carregar

        strSQL = ""

        strSQL &= " Select  "
        strSQL &= "     PPARegrasValidacoes.idRegra, PPARegrasValidacoes.dtVigencia, PPARegrasValidacoes.idSituacao, "
        strSQL &= "     PPARegrasValidacoes.dsRegra, PPARegrasValidacoes.dsDocumentacao, PPARegrasValidacoes.cdCodigo, PPARegrasValidacoes.TipoRegistro,"
        strSQL &= "     PPARegrasValidacoes.MensagemCritica, PPARegrasValidacoes.dtAuditoria"
        ' Constant columns create the cdUsuario, idStatus and dtDataExecucao fields, so the loop
        ' below can overwrite them for each rule.
        strSQL &= "    ,0 idStatus "
        strSQL &= "    ,0 cdUsuario"
        strSQL &= "    ,NULL dtDataExecucao"
        strSQL &= "    ,PPARegrasValidacoesPeriodos.idImpeditivo"
        strSQL &= "   FROM "
        ' The PPA database name is built from glbPrefixoPPA followed by "PPA".
        strSQL &= glbPrefixoPPA & "PPA.dbo.PPARegrasValidacoes PPARegrasValidacoes, "
        strSQL &= glbPrefixoPPA & "PPA.dbo.PPARegrasValidacoesPeriodos PPARegrasValidacoesPeriodos "
        strSQL &= "  WHERE PPARegrasValidacoes.idSituacao = " & enuRegraSituacao.vcAtivada
        'Apenas a última vigência da regra deve ser usada
        strSQL &= "    And PPARegrasValidacoes.dtVigencia = "
        strSQL &= "       ( Select MAX(B.dtVigencia) "
        strSQL &= "           FROM " & glbPrefixoPPA & "PPA.dbo.PPARegrasValidacoes B "
        strSQL &= "          WHERE B.idRegra = PPARegrasValidacoes.idRegra "
        ' Validities whose year is later than glbExercicio are ignored, so the newest validity up
        ' to the current fiscal year is chosen.
        strSQL &= "            And Year(B.dtVigencia) <= " & glbExercicio
        strSQL &= "       )"
        ' parWhere is inserted as raw SQL inside parentheses, so it can refer to the
        ' PPARegrasValidacoes columns.
        If parWhere <> "" Then
            strSQL &= " And ( " & parWhere & " ) "
        End If
        If cGrupoUnidadeGestora.Count = 1 Then
            cdUnidadeGestora = cGrupoUnidadeGestora.FieldByName("cdUnidadeGestora").AsInteger
        End If
        'Retorna as regras igoradas para desconsiderar na hora da carga
        strRegrasIgnoradas = funRetornaRegrasIgnoradas()

        ' Excludes rules by their numeric code; the list comes from funRetornaRegrasIgnoradas.
        If strRegrasIgnoradas <> "" Then
            strSQL &= " And PPARegrasValidacoes.cdCodigo Not In (" & strRegrasIgnoradas & ")"
        End If

        strSQL &= " And PPARegrasValidacoesPeriodos.idRegra = PPARegrasValidacoes.idRegra"
        strSQL &= " And PPARegrasValidacoesPeriodos.dtVigencia = PPARegrasValidacoes.dtVigencia"
        strSQL &= " And PPARegrasValidacoesPeriodos.idUtiliza = 1"
        ' With the default pardtMes of 0, only period rows with idMes = 0 match.
        strSQL &= " And PPARegrasValidacoesPeriodos.idMes = " & pardtMes
        If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.supForwardOnly, glbPlataforma, rstLeitura) = SULibrary.enuExecucao.supErro Then
            Exit Function
        End If

        Do While Not rstLeitura.EOF

            cRegras.Insert()
            cRegras.LoadRecordFromRecordset(rstLeitura)
            'Carrega o Status da Regra previamente executada para a UG
            strSQL = "Select cdUsuario, idStatus, dtDataExecucao"
            strSQL &= "  FROM ValidacoesResultado"
            strSQL &= " WHERE ValidacoesResultado.dtDataExecucao = "
            strSQL &= "      (Select MAX(dtDataExecucao)"
            strSQL &= "         FROM ValidacoesResultado B"
            strSQL &= "        WHERE B.idRegra = ValidacoesResultado.idRegra"
            strSQL &= "          And B.cdUnidadeGestora = ValidacoesResultado.cdUnidadeGestora"
            strSQL &= "          And B.idMes = ValidacoesResultado.idMes"
            strSQL &= "       )"
            strSQL &= "   And cdUnidadeGestora In " & glfinGrupoUnidadeGestora
            strSQL &= "   And idRegra = " & funSQLAjustaString(rstLeitura.Fields("IdRegra").Value)
            strSQL &= "   And idMes = " & pardtMes
            strSQL &= " ORDER BY idStatus DESC"

            Dim rstStatus As VBLibrary.DAORecordset
            ' A failure here exits the whole function, and the caller gets Nothing instead of a
            ' partial list.
            If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rstStatus) Then
                Exit Function
            End If

            ' A rule never executed for these units keeps the placeholder values: user 0, status 0
            ' and a NULL execution date.
            If Not rstStatus.EOF Then
                cRegras.FieldByName("cdUsuario").AsInteger = rstStatus.Fields("cdUsuario").Value
                cRegras.FieldByName("idStatus").AsInteger = rstStatus.Fields("idStatus").Value
                cRegras.FieldByName("dtDataExecucao").AsDate = rstStatus.Fields("dtDataExecucao").Value
            End If

            rstStatus.Close()


            rstLeitura.MoveNext()
        Loop

        rstLeitura.Close()

        ' The impeditive-only result is a filtered copy in which idStatus equals vcImpeditiva.
        If parRetornaImpeditivas Then
            cRegrasImpeditivas.LoadFromContainer(cRegras, "idStatus = " & vcImpeditiva, False)
            CarregarRegras = cRegrasImpeditivas
            cRegrasImpeditivas = Nothing
        Else
            CarregarRegras = cRegras
        End If

        Exit Function

Err_Carregar:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        Exit Function


    End Function
    ''' <summary>
    ''' Loads a single rule (TOP 1), including its highest stored status and its impeditive flag.
    ''' The #12/30/1899# default means "no specific validity", which selects the latest validity
    ''' within the fiscal year. pardtMes = 0 falls back to glfMesRegraInformado, and if that is also
    ''' 0 no month filter is applied.
    ''' </summary>
    Public Function CarregarRegra(parIdRegra As String, Optional parDtVigencia As Date = #12/30/1899#, Optional parApenasAtivada As Boolean = True, Optional pardtMes As Short = 0) As SULibrary.clsContainer
        Dim strSQL As String = ""
        Dim rst As VBLibrary.DAORecordset
        Dim cRegra As New SULibrary.clsContainer


        If pardtMes = 0 Then
            pardtMes = glfMesRegraInformado
        End If

        strSQL = "Select TOP 1  PPARegrasValidacoes.idRegra, PPARegrasValidacoes.dtVigencia, PPARegrasValidacoes.idSituacao, "
        strSQL &= "     PPARegrasValidacoes.dsRegra, PPARegrasValidacoes.dsDocumentacao, PPARegrasValidacoes.cdCodigo, PPARegrasValidacoes.TipoRegistro,"
        strSQL &= "     PPARegrasValidacoes.MensagemCritica, PPARegrasValidacoes.dtAuditoria"
        strSQL &= "    ,ValidacoesResultado.idStatus "
        strSQL &= "    ,PPARegrasValidacoesPeriodos.idImpeditivo"
        strSQL &= "    ,PPARegrasValidacoes.ID "
        strSQL &= "   FROM "
        strSQL &= glbPrefixoPPA & "PPA.dbo.PPARegrasValidacoes PPARegrasValidacoes, "
        strSQL &= glbPrefixoPPA & "PPA.dbo.PPARegrasValidacoesPeriodos PPARegrasValidacoesPeriodos "
        ' The LEFT JOIN keeps rules that have no results; for them idStatus comes back NULL. The
        ' subquery takes the latest execution per rule and unit, with no unit or month filter
        ' there. It then keeps the highest status per rule and month.
        strSQL &= " LEFT JOIN ("
        strSQL &= "    Select idRegra, idMes"
        strSQL &= "           ,MAX(idStatus) As idStatus"
        strSQL &= "      FROM ValidacoesResultado"
        strSQL &= "     WHERE ValidacoesResultado.dtDataExecucao = "
        strSQL &= "          (Select MAX(dtDataExecucao)"
        strSQL &= "             FROM ValidacoesResultado B"
        strSQL &= "            WHERE B.idRegra = ValidacoesResultado.idRegra"
        strSQL &= "              And B.cdUnidadeGestora = ValidacoesResultado.cdUnidadeGestora"
        strSQL &= "          )"
        strSQL &= "    GROUP BY idRegra, idMes"
        strSQL &= "    ) ValidacoesResultado On ValidacoesResultado.idRegra = PPARegrasValidacoesPeriodos.idRegra And ValidacoesResultado.idMes = PPARegrasValidacoesPeriodos.idMes"
        strSQL &= " WHERE PPARegrasValidacoes.idRegra = " & funSQLAjustaString(parIdRegra)
        ' parApenasAtivada restricts both the rule row and, in the validity subquery, the
        ' candidate validities to activated ones.
        If parApenasAtivada Then
            strSQL &= "     AND PPARegrasValidacoes.idSituacao = " & enuRegraSituacao.vcAtivada
        End If
        strSQL &= " AND PPARegrasValidacoesPeriodos.idRegra = PPARegrasValidacoes.idRegra"
        strSQL &= " AND PPARegrasValidacoesPeriodos.dtVigencia = PPARegrasValidacoes.dtVigencia"
        strSQL &= " AND PPARegrasValidacoesPeriodos.idUtiliza = 1"
        If pardtMes > 0 Then
            strSQL &= " AND PPARegrasValidacoesPeriodos.idMes = " & pardtMes
        End If
        'Apenas a última vigência da regra deve ser usada
        If parDtVigencia > #12/30/1899# Then
            strSQL &= " AND PPARegrasValidacoes.dtVigencia = " & funSQLAjustaData(parDtVigencia)
        Else
            strSQL &= " AND PPARegrasValidacoes.dtVigencia = (Select MAX(B.dtVigencia) "
            strSQL &= "                                         FROM " & glbPrefixoPPA & "PPA.dbo.PPARegrasValidacoes B "
            strSQL &= "                                        WHERE B.idRegra = PPARegrasValidacoes.idRegra "
            strSQL &= "                                          And Year(B.dtVigencia) <= " & glbExercicio
            If parApenasAtivada Then
                strSQL &= "                 And B.idSituacao = " & enuRegraSituacao.vcAtivada
            End If
            strSQL &= "                                       ) "
        End If



        ' On a query error the function returns Nothing instead of an empty container.
        If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.supForwardOnly, glbPlataforma, rst) = SULibrary.enuExecucao.supErro Then
            Exit Function
        End If

        ' Loads whatever the TOP 1 query returned into the container handed back to the caller.
        cRegra.LoadFromRecordset(rst, False)

        rst.Close()

        CarregarRegra = cRegra

    End Function


End Class
