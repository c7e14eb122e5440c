' Adds to the licitation process class the operations for removing child objects and related
' records, the process-type classifications, and the process lookup screens. The lookups configure
' a search dialog, load the chosen process by PKID and validate a typed process number. The
' deletions remove rows from RECURSO and IMPUGNACAO using the current process key of year, number
' and type. When the municipality's state is RS, they also remove the matching TCE-RS events
' through clsEventoTCERS. Most members rely on the instance state cProcesso, cdTipoProcesso,
' DtAnoProcesso and NrProcesso being loaded first.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC

Partial Public Class clsProcessoLicitatorio
	Implements IProcesso
	
    ''' <summary>
    ''' Does nothing when the named field is absent. The held object is set to Nothing before the
    ''' field is deleted, so the field's reference is released first. Any error is shown to the user
    ''' in a critical message box and is not raised to the caller.
    ''' </summary>
    Public Sub RemoveClasse(ByVal parNomeClasse As String)
        ' Retira uma determinada Classe de forma manual unicamente se   esta não estiver sendo utilizada para a recuperação dos dados
        On Error GoTo TrataErro

        If cProcesso.FieldExists(parNomeClasse) Then
            cProcesso.FieldByName(parNomeClasse).AsObject = Nothing
            cProcesso.DeleteField(parNomeClasse)
        End If

        Exit Sub
TrataErro:
        Select Case Err.Number
            Case Else
                SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Select
    End Sub

    Public Function Clone() As clsProcessoLicitatorio
        Dim objCloneProcesso As New clsProcessoLicitatorio

        ' The new instance is initialized from this instance's cProcesso and cInfoProcesso
        ' containers and its found flag. Whether the data is shared or copied depends on
        ' InicializaPorContainer.
        objCloneProcesso.InicializaPorContainer(cProcesso, cInfoProcesso, glfProcessoEncontrado, True)

        Clone = objCloneProcesso
    End Function

    Public ReadOnly Property ProcessoLicitatorioSicom() As clsProcessoLicitatorioTceMg
        Get
            ' The SICOM object is created lazily on first read and is keyed by the PKID at that
            ' moment. Later reads return the same stored object, even if PKID has changed since.
            If cProcesso.FieldExists("PROCESSOLICITATORIO_SICOM") = False Then
                subAdicionaClasse("PROCESSOLICITATORIO_SICOM")
                cProcesso.FieldByName("PROCESSOLICITATORIO_SICOM").AsObject = New clsProcessoLicitatorioTceMg(Me.PKID)
            End If

            Return cProcesso.FieldByName("PROCESSOLICITATORIO_SICOM").AsObject
        End Get

    End Property

    ''' <summary>
    ''' Se o tipo do processo é um afastamento
    ''' </summary>
    ''' <returns>
    '''         1-Processo de Dispensa
    '''         2-Processo de Inexibilidade
    '''         3-Processo de Dispensa de Licitação art. 24 X da Lei nº 8666/93
    ''' </returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EhAfastamento() As Boolean
        Get
            ' True for exactly three process types: Dispensa, Inexibilidade and DELIA_X_Lei8666.
            ' Any other type, Licitatório included, gives False.
            Return Me.cdTipoProcesso = enuTipoProcesso.Dispensa Or Me.cdTipoProcesso = enuTipoProcesso.Inexibilidade Or Me.cdTipoProcesso = enuTipoProcesso.DELIA_X_Lei8666
        End Get
    End Property

    ''' <summary>
    ''' Classificação do tipo de anexo de acordo com o tipo do processo
    ''' 
    ''' enuTipoProcesso: Dispensa = 1, Inexibilidade = 2, Licitatório = 4, Adesão a Registro de Preço = 5, DELIA_X_Lei8666 = 7
    ''' enuTipoModalidade: PREGAO = 8
    ''' 
    ''' Dispensável
    ''' Licitatório
    ''' PregaoRP -> Pregão de Registro de Preço 
    ''' PREGAO
    ''' </summary>
    ''' <returns>enuRoteiroTipoAnexo</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RoteiroTipoAnexo() As enuRoteiroTipoAnexo
        Get
            ' Modality and registro de preço only matter for Licitatório processes. For example, a
            ' Licitatório Pregão with EhRegistroPreco gives PregaoRP, and a Licitatório Convite
            ' gives Licitatorio. Every non-Licitatório type, such as Dispensa or Adesão, gives
            ' Dispensavel whatever its modality.
            If Me.cdTipoProcesso = enuTipoProcesso.Licitatório Then
                If Me.cdTipoModalidade = enuTipoModalidade.Pregão Then
                    If Me.EhRegistroPreco Then
                        Return enuRoteiroTipoAnexo.PregaoRP
                    Else
                        Return enuRoteiroTipoAnexo.PREGAO
                    End If
                Else
                    Return enuRoteiroTipoAnexo.Licitatorio
                End If
            Else
                Return enuRoteiroTipoAnexo.Dispensavel
            End If
        End Get
    End Property


    ''' <summary>
    ''' Returns True for any state other than RS, without touching events. For RS it returns True
    ''' only when the event container initializes from this process and its ExcluiEventos call
    ''' succeeds.
    ''' </summary>
    Private Function ExcluiEventos() As Boolean
        On Error GoTo TrataErro
        Dim objEventoTCERS As New clsEventoTCERS

        ExcluiEventos = False

        If glbPrefeitura.sgUF <> "RS" Then
            ExcluiEventos = True
            Exit Function
        End If

        With objEventoTCERS
            If .InicializaContainer(Me) Then

                ' Both filter arguments are passed as empty strings to the event deletion.
                If .ExcluiEventos("", "") Then
                    ExcluiEventos = True
                End If

            End If
        End With
' The success path also falls through into this label. With Err.Number 0 the function exits
' quietly, and only a real error produces the message box.
TrataErro:
        If Err.Number = 0 Then Exit Function
        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        objEventoTCERS = Nothing
    End Function

    ''' <summary>
    ''' Deletes every administrative appeal of the current process one at a time, so that RS event
    ''' cleanup runs for each appeal. Errors are re-raised to the caller rather than shown.
    ''' </summary>
    Public Function ExcluiRecursosAdministrativos() As Boolean
        On Error GoTo TrataErro

        Dim strSQL As String
        Dim clsAux As SULibrary.clsContainer

        strSQL = String.Empty
        clsAux = New SULibrary.clsContainer

        ExcluiRecursosAdministrativos = False

        ' Reads only the columns that make up an appeal's key beyond the process key: supplier,
        ' appeal date and appeal type.
        strSQL = strSQL & " SELECT cdFornecedor, dtRecurso, FK_TIPO_RECURSO FROM RECURSO "
        strSQL = strSQL & "  WHERE dtAnoProcesso = " & Me.DtAnoProcesso
        strSQL = strSQL & "    AND nrProcesso = " & Me.NrProcesso
        strSQL = strSQL & "    AND cdTipoProcesso = " & Me.cdTipoProcesso

        If clsAux.LoadFromSQL(strSQL) = False Then
            GoTo TrataErro
        End If

        ' An empty result skips the loop and the function returns True. The first appeal that
        ' fails stops the loop before the remaining rows are processed.
        Do Until clsAux.EOF = True

            If ExcluiRecursoAdministrativo(clsAux.FieldByName("cdFornecedor").AsInteger, clsAux.FieldByName("dtRecurso").AsDate, clsAux.FieldByName("FK_TIPO_RECURSO").AsInteger) = False Then
                GoTo TrataErro
            End If

            clsAux.MoveNext()
        Loop

        ExcluiRecursosAdministrativos = True

        Exit Function
TrataErro:
        Err.Raise(Err.Number)
    End Function

    ''' <summary>
    ''' Removes one appeal, identified by the process key plus supplier and appeal date. For RS, and
    ''' only when an appeal type above zero is given, the TCE-RS events are removed before the row,
    ''' so a failed event deletion leaves the RECURSO row in place.
    ''' </summary>
    Public Function ExcluiRecursoAdministrativo(ByVal parCdFornecedor As Integer, ByRef parDtRecurso As Date, Optional ByVal parFK_TIPO_RECURSO As Integer = 0) As Boolean
        On Error GoTo TrataErro
        Dim clsEventoTCERS As New clsEventoTCERS

        ExcluiRecursoAdministrativo = False

        If glbPrefeitura.sgUF = "RS" And parFK_TIPO_RECURSO > 0 Then

            If clsEventoTCERS.InicializaContainer(Me) Then
                With clsEventoTCERS
                    ' The TCE appeal code is looked up from the appeal type's PKID and, together
                    ' with the supplier, narrows which events are deleted. An init failure skips
                    ' event deletion but still deletes the row.
                    If .ExcluiEventos("", funRetornaCD_TIPO_RECURSO_TCE(parFK_TIPO_RECURSO), , , , , , parCdFornecedor) Then

                    Else
                        GoTo TrataErro
                    End If
                End With
            End If
        End If

        Dim strSQL As String = String.Empty

        strSQL = strSQL & " DELETE FROM RECURSO "
        strSQL = strSQL & "  WHERE dtAnoProcesso = " & Me.DtAnoProcesso
        strSQL = strSQL & "    AND nrProcesso = " & Me.NrProcesso
        strSQL = strSQL & "    AND cdTipoProcesso = " & Me.cdTipoProcesso
        strSQL = strSQL & "    AND cdFornecedor = " & parCdFornecedor
        ' The date is formatted through fugAjustaCampoSQL as a date-time literal, so the filter
        ' matches the stored value including its time part.
        strSQL = strSQL & "    AND dtRecurso = " & modXLIB.fugAjustaCampoSQL(parDtRecurso, SULibrary.enuContainerDataType.suDataTime)

        If SULibrary.modSUSQL.supCreateRecordset(strSQL) = SULibrary.modSUSQL.CREATE_RECORDSET_OK Then
            Return True
        End If
TrataErro:
        clsEventoTCERS = Nothing

        Err.Raise(Err.Number)
    End Function

    ''' <summary>
    ''' Maps a TIPO_RECURSO_TCE PKID to its CD_TIPO_RECURSO code. For example, with no row for PKID
    ''' 7 the result stays "-1". A load failure falls into the handler, which re-raises.
    ''' </summary>
    Private Function funRetornaCD_TIPO_RECURSO_TCE(ByVal parPKID As Integer) As String
        On Error GoTo TrataErro
        Dim strSQL As String = String.Empty
        Dim clsAux As SULibrary.clsContainer

        clsAux = New SULibrary.clsContainer

        funRetornaCD_TIPO_RECURSO_TCE = "-1"

        strSQL = strSQL & " SELECT CD_TIPO_RECURSO FROM TIPO_RECURSO_TCE "
        strSQL = strSQL & "  WHERE PKID = " & parPKID

        If clsAux.LoadFromSQL(strSQL) Then

            If clsAux.EOF Then
                clsAux = Nothing
                Exit Function
            Else
                funRetornaCD_TIPO_RECURSO_TCE = clsAux.FieldByName("CD_TIPO_RECURSO").AsString
                clsAux = Nothing
            End If

            Exit Function
        End If
TrataErro:
        clsAux = Nothing

        Err.Raise(Err.Number)
    End Function

    ''' <summary>
    ''' Returns True for any quota up to and including 25. For example, 25 passes silently, while 30
    ''' asks the user whether to continue. Answering No gives False and answering Yes keeps True.
    ''' </summary>
    Public Function funValidaCampoPercCota(ByVal mskPcCota As Double) As Boolean
        funValidaCampoPercCota = True

        If mskPcCota > 25 Then
            If (SULibrary.modSULIB.supFMsgBox("De acordo com o Art. 48 e inciso III  da Lei Complementar 147/14, que altera a Lei Complementar 123/06, a cota é de até 25%, para contratação do objeto com microempresas e empresas de pequeno porte." + vbNewLine + "Deseja prosseguir?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)) = vbNo Then
                funValidaCampoPercCota = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Deletes the current process's impugnations and, for RS, their TCE-RS events with fixed codes
    ''' "EPU" and "IME". Both arguments are optional filters: 0 or an empty date leaves that filter
    ''' off, so the defaults delete all impugnations of the process.
    ''' </summary>
    Public Function ExcluiImpugnacao(Optional ByVal parCdFornecedor As Integer = 0 _
                                         , Optional ByVal pardtImpugnacao As String = "") As Boolean
        On Error GoTo TrataErro
        Dim strSQL As String = String.Empty
        Dim clsEventoTCERS As New clsEventoTCERS

        ExcluiImpugnacao = False

        strSQL = strSQL & " DELETE FROM IMPUGNACAO "
        strSQL = strSQL & "  WHERE cdTipoProcesso = " & Me.cdTipoProcesso
        strSQL = strSQL & "    AND dtAnoProcesso = " & Me.DtAnoProcesso
        strSQL = strSQL & "    AND nrProcesso = " & Me.NrProcesso
        ' The Integer is used as a condition, so any nonzero supplier code adds the supplier
        ' filter.
        If parCdFornecedor Then
            strSQL = strSQL & " AND cdFornecedor = " & parCdFornecedor
        End If
        If pardtImpugnacao <> "" Then
            ' The impugnation date is converted with CDate and written as a #MM/DD/YYYY# literal
            ' against the dtRecurso column. A string CDate cannot parse raises an error into the
            ' handler.
            strSQL = strSQL & " AND dtRecurso = #" & VBLibrary.VB6Methods.Format6(CDate(pardtImpugnacao), "MM/DD/YYYY", 0, 0) & "#"
        End If
        If SULibrary.modSUSQL.supCreateRecordset(strSQL) = SULibrary.modSUSQL.CREATE_RECORDSET_OK Then

            ' Events are removed only after the DELETE succeeds, so a failed delete leaves the
            ' events untouched.
            If glbPrefeitura.sgUF = "RS" Then

                If clsEventoTCERS.InicializaContainer(Me) Then
                    With clsEventoTCERS
                        If .ExcluiEventos("EPU", "IME", , , , , , parCdFornecedor, " ", pardtImpugnacao) Then

                        Else
                            GoTo TrataErro
                        End If
                    End With
                End If
            End If

            clsEventoTCERS = Nothing

            Return True
        End If

TrataErro:
        clsEventoTCERS = Nothing
        Err.Raise(Err.Number)
    End Function

    ''' <summary>
    ''' Configures the shared search globals in SULibrary.modSULIB and then runs the search. The
    ''' globals are all assigned before ExecutarConsulta, which is called last.
    ''' </summary>
    Public Sub ConsultarProcesso(ByVal parcdTipoProcesso As Short _
                                 , ByVal parCdTipoModalidade As Short _
                                 , ByVal pardtAnoProcesso As Short _
                                 , ByVal parcdUnidadeGestora As Short _
                                 , ByVal parNrProcesso As Integer)

        SULibrary.modSULIB.glbTituloConsulta = "Consulta Processos"
        SULibrary.modSULIB.glbNomeTabela = "ProcessoLicitatorio"
        SULibrary.modSULIB.glbCampo = "cdUnidadeGestora dtAnoProcesso nrProcesso daObjeto"
        SULibrary.modSULIB.glbNomeColunas = "[UG] [Ano] [Processo] [Objeto]"
        SULibrary.modSULIB.glbTamanhoColunas = "[06] [06] [08] [50]"
        SULibrary.modSULIB.glbRetorno = "dtAnoProcesso nrProcesso"

        ' Licitatório searches add the nrModalidade column, and the modality name becomes that
        ' column's header. For example, Licitatório with Pregão gives headers "[UG] [Ano]
        ' [Processo] [Pregão] [Objeto]" with widths 6, 6, 8, 15 and 50.
        If parcdTipoProcesso = enuTipoProcesso.Licitatório Then

            SULibrary.modSULIB.glbCampo = "cdUnidadeGestora dtAnoProcesso nrProcesso nrModalidade @daObjeto"
            SULibrary.modSULIB.glbNomeColunas = "[UG] [Ano] [Processo] "
            SULibrary.modSULIB.glbTamanhoColunas = "[06] [06] [08] [15] [50]"

            Select Case parCdTipoModalidade
                Case enuTipoModalidade.Concorrência
                    SULibrary.modSULIB.glbNomeColunas = SULibrary.modSULIB.glbNomeColunas & "[Concorrência] "
                Case enuTipoModalidade.TomadadePreço
                    SULibrary.modSULIB.glbNomeColunas = SULibrary.modSULIB.glbNomeColunas & "[Tomada de Preços] "
                Case enuTipoModalidade.Convite
                    SULibrary.modSULIB.glbNomeColunas = SULibrary.modSULIB.glbNomeColunas & "[Convite] "
                Case enuTipoModalidade.Concurso
                    SULibrary.modSULIB.glbNomeColunas = SULibrary.modSULIB.glbNomeColunas & "[Concurso] "
                Case enuTipoModalidade.Leilão
                    SULibrary.modSULIB.glbNomeColunas = SULibrary.modSULIB.glbNomeColunas & "[Leilão] "
                Case enuTipoModalidade.AlienaçãodeBensC
                    SULibrary.modSULIB.glbNomeColunas = SULibrary.modSULIB.glbNomeColunas & "[Alienação de Bens (C)] "
                Case enuTipoModalidade.AlienaçãodeBensTP
                    SULibrary.modSULIB.glbNomeColunas = SULibrary.modSULIB.glbNomeColunas & "[Alienação de Bens (TP)] "
                Case enuTipoModalidade.Pregão
                    SULibrary.modSULIB.glbNomeColunas = SULibrary.modSULIB.glbNomeColunas & "[Pregão] "
            End Select

            SULibrary.modSULIB.glbNomeColunas = SULibrary.modSULIB.glbNomeColunas & "[Objeto]"

        End If

        ' The UG code is left-padded to four digits, so UG 2 shows as 0002. The join with
        ' PERMISSAOUSUARIOxUG limits rows to UGs where the logged user has permission -1.
        SULibrary.modSULIB.glbSQL = "SELECT DISTINCT Right('0000' + Cast(processolicitatorio.cdunidadegestora AS VARCHAR(4)),4) AS cdUnidadeGestora,"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " processolicitatorio.dtAnoProcesso as dtAnoProcesso, processolicitatorio.nrProcesso as nrProcesso, processolicitatorio.nrModalidade as nrModalidade, convert(varchar(400), processolicitatorio.daObjeto) as daObjeto "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " FROM ProcessoLicitatorio  "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " INNER JOIN PERMISSAOUSUARIOxUG PU"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " ON PU.cdUnidadeGestora = ProcessoLicitatorio.cdUnidadeGestora"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " WHERE PU.cdUsuario = " & SULibrary.modSULIB.glbCdUsuario
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " AND PU.InPossuiPermissao = -1"

        ' A UG of -1 means all UGs, so UG 0 is still filtered. The type, modality, year and number
        ' filters apply only when their values are above zero.
        If parcdUnidadeGestora > -1 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " AND processolicitatorio.cdunidadegestora = " & parcdUnidadeGestora
        End If
        If parCdTipoModalidade > 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " AND processolicitatorio.cdTipoModalidade = " & parCdTipoModalidade
        End If
        If parcdTipoProcesso > 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " AND processolicitatorio.cdTipoProcesso = " & parcdTipoProcesso
        End If
        If pardtAnoProcesso > 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " AND processolicitatorio.dtAnoProcesso = " & pardtAnoProcesso
        End If

        If parNrProcesso > 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " AND processolicitatorio.nrProcesso = " & parNrProcesso
        End If

        ' Sorted by year ascending, then by process number descending within each year.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " ORDER BY processolicitatorio.dtAnoProcesso, processolicitatorio.nrProcesso desc"

        ExecutarConsulta()

    End Sub


    ''' <summary>
    ''' Opens the read-only F2 dialog for processes the user may access, then loads the selection
    ''' into this instance. The process number passed to the SQL builder is always 0, so
    ''' pNumeroProcesso does not filter the list.
    ''' </summary>
    Public Function ConsultaF2(ByVal pFormChamador As SUControls.SUForm, ByVal pCodigoUsuario As Integer, ByVal pCodigoUnidadeGestora As Short, ByVal pDescricaoUnidadeGestora As String, ByVal pIDTipoProcesso As Integer, ByVal pAnoProcesso As Short, ByVal pNumeroProcesso As Integer, Optional ByVal pChamamento As Boolean = True, Optional ByVal pFiltrarConcorrenciaConcessao As Boolean = False) As String
        Dim objConsultaF2 As New clsConsultaF2
        Dim objSQLBuilderF2 As New System.Text.StringBuilder(String.Empty)

        objSQLBuilderF2.Clear()
        objSQLBuilderF2 = RetornaSQLConsultaF2ProcessoLicitatorio(pCodigoUsuario, True, pCodigoUnidadeGestora, pIDTipoProcesso, pAnoProcesso, 0, pChamamento, pFiltrarConcorrenciaConcessao)

        objConsultaF2.TituloConsulta = "Consulta dos Processos"
        objConsultaF2.NomeTabela = String.Empty
        ' The dialog returns the PKID column of the chosen row, and that value is fed to
        ' InicializaPorID below.
        objConsultaF2.Retorno = "PKID"
        objConsultaF2.SQL = objSQLBuilderF2.ToString
        objConsultaF2.FormChamador = pFormChamador
        objConsultaF2.Largura = 10000


        Call objConsultaF2.AdicionaCampoLista("cdUnidadeGestora", "UG", 6, False)
        Call objConsultaF2.AdicionaCampoLista("dtAnoProcesso", "Ano Processo", 12, False)
        Call objConsultaF2.AdicionaCampoLista("nrProcesso", "Nº Processo", 12, True)
        Call objConsultaF2.AdicionaCampoLista("nrModalidade", "Nº Modalidade", 12, False)
        Call objConsultaF2.AdicionaCampoLista("dsTpProcesso", "Tipo do Processo", 35)
        Call objConsultaF2.AdicionaCampoLista("ABREVIATURA_LEI_LICITACAO", "Lei", 8)
        Call objConsultaF2.AdicionaCampoLista("daObjeto", "Objeto", 42)
        Call objConsultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.SomenteLeitura)

        ' Cancelling or selecting nothing leaves ItemSelect empty, and the instance is then
        ' initialized with PKID 0.
        If objConsultaF2.ItemSelect <> String.Empty Then
            InicializaPorID(objConsultaF2.ItemSelect)
        Else
            InicializaPorID(0)
        End If

    End Function

    ''' <summary>
    ''' Retorna SQL utilizada na consulta F2 do Processo Licitatório
    ''' </summary>
    ''' <param name="pCodigoUsuario"></param>
    ''' <param name="pPermissaoUsuarioUG"></param>
    ''' <param name="pCodigoUnidadeGestora"></param>
    ''' <param name="pIDTipoProcesso"></param>
    ''' <param name="pAnoProcesso"></param>
    ''' <param name="pNumeroProcesso"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RetornaSQLConsultaF2ProcessoLicitatorio(ByVal pCodigoUsuario As Integer, ByVal pPermissaoUsuarioUG As Boolean, ByVal pCodigoUnidadeGestora As Short, ByVal pIDTipoProcesso As Integer, ByVal pAnoProcesso As Short, ByVal pNumeroProcesso As Integer, ByVal pChamamento As Boolean, ByVal pFiltrarConcorrenciaConcessao As Boolean) As System.Text.StringBuilder
        Dim objSQLBuilderF2 As New System.Text.StringBuilder(String.Empty)

        objSQLBuilderF2.Clear()

        objSQLBuilderF2.AppendLine(" SELECT DISTINCT PL.PKID, RIGHT('0000' + CAST(PL.cdUnidadeGestora AS VARCHAR(4)), 4) AS cdUnidadeGestora, UG.dsUnidadeGestora, PL.cdTipoProcesso, ")
        objSQLBuilderF2.AppendLine("        PL.cdTipoModalidade, PL.dtAnoProcesso, PL.nrProcesso, PL.nrModalidade, TP.ID AS ID_TIPO_PROCESSO, TP.dsTpProcesso AS dsTpProcesso, ")
        objSQLBuilderF2.AppendLine("        CONVERT(VARCHAR(400), PL.daObjeto) AS daObjeto, PL.PKID, LL.ABREVIATURA AS ABREVIATURA_LEI_LICITACAO ")
        objSQLBuilderF2.AppendLine(" FROM PROCESSOLICITATORIO PL ")
        objSQLBuilderF2.AppendLine(" INNER JOIN TIPOPROCESSO TP ON(TP.cdTpProcesso = PL.cdTipoProcesso ")
        objSQLBuilderF2.AppendLine("                          AND TP.cdTpModalidade = PL.cdTipoModalidade) ")
        objSQLBuilderF2.AppendLine(" INNER JOIN LEI_LICITACAO LL ON LL.ID = PL.ID_LEI_LICITACAO ")
        ' The subquery picks each UG's latest dtAno, so each process joins to a single description
        ' row instead of one row per year.
        objSQLBuilderF2.AppendLine(" INNER JOIN UNIDADEGESTORA UG ON (UG.cdUnidadeGestora = PL.cdUnidadeGestora ")
        objSQLBuilderF2.AppendLine("                              AND UG.dtAno = (SELECT MAX(UG2.dtAno) ")
        objSQLBuilderF2.AppendLine("                                              FROM UNIDADEGESTORA UG2 ")
        objSQLBuilderF2.AppendLine("                                              WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora)) ")
        ' With the permission join off, the caller has to check UG access separately, as
        ' NumeroProcessoValido does.
        If pPermissaoUsuarioUG = True Then
            objSQLBuilderF2.AppendLine(" INNER JOIN PERMISSAOUSUARIOxUG PU ON (PU.cdUnidadeGestora = PL.cdUnidadeGestora ")
            objSQLBuilderF2.AppendLine(String.Format("                                  AND PU.cdUsuario = {0} ", pCodigoUsuario))
            objSQLBuilderF2.AppendLine("                                   AND PU.inPossuiPermissao = -1) ")
        End If
        objSQLBuilderF2.AppendLine(" WHERE PL.nrProcesso > 0 ")
        ' Only codes from 0 to 9997 filter by UG. -1, 9998 and 9999 leave every UG in the result.
        If pCodigoUnidadeGestora > -1 AndAlso pCodigoUnidadeGestora < 9998 Then
            objSQLBuilderF2.AppendLine(String.Format(" AND PL.cdUnidadeGestora = {0} ", pCodigoUnidadeGestora))
        End If
        If pIDTipoProcesso > 0 Then
            objSQLBuilderF2.AppendLine(String.Format(" AND TP.ID = {0} ", pIDTipoProcesso))
        End If
        If pAnoProcesso > 0 Then
            objSQLBuilderF2.AppendLine(" AND PL.dtAnoProcesso = " & pAnoProcesso)
        End If
        If pNumeroProcesso > 0 Then
            objSQLBuilderF2.AppendLine(" AND PL.nrProcesso = " & pNumeroProcesso)
        End If

        ' When the chamamento flag is False, processes with type 3 and modality 1 are excluded.
        If (pChamamento = False) Then ' processo secundário
            objSQLBuilderF2.AppendLine(String.Format(" AND NOT (PL.CDTIPOPROCESSO = {0} AND PL.CDTIPOMODALIDADE = {1})", 3, 1))
        End If

        ' COALESCE counts a NULL idConcessao as 0. The list therefore holds either only processes
        ' with a concession, or only those without one.
        If pFiltrarConcorrenciaConcessao Then
            objSQLBuilderF2.AppendLine("   AND COALESCE(PL.idConcessao, 0) <> 0")
        Else
            objSQLBuilderF2.AppendLine("   AND COALESCE(PL.idConcessao, 0) = 0")
        End If

        objSQLBuilderF2.AppendLine(" ORDER BY PL.dtAnoProcesso DESC, PL.nrProcesso DESC ")

        Return objSQLBuilderF2
    End Function


    ''' <summary>
    ''' Checks a typed process number and year and, when valid, loads it into this instance. On
    ''' failure it returns False and sets parMensagem to the reason. The checks run in a fixed
    ''' order: existence, then user permission on the process's UG, then UG match, then process
    ''' type.
    ''' </summary>
    Public Function NumeroProcessoValido(ByVal pCodigoUsuario As Integer, ByVal pCodigoUnidadeGestora As Short, ByVal pDescricaoUnidadeGestora As String, ByVal pIDTipoProcesso As Integer, ByVal pAnoProcesso As Short, ByVal pNumeroProcesso As Integer, ByRef parMensagem As String, Optional ByVal pValidaUgProcesso As Boolean = True) As Boolean
        Dim objSQLBuilderF2 As New System.Text.StringBuilder(String.Empty)
        Dim objProcessoAux As New SULibrary.clsContainer

        objSQLBuilderF2.Clear()
        ' The lookup runs without the permission join, with UG 9999 so every UG is searched, and
        ' with no type filter. This lets the code below report a specific reason instead of simply
        ' not finding the row.
        objSQLBuilderF2 = RetornaSQLConsultaF2ProcessoLicitatorio(pCodigoUsuario, False, 9999, 0, pAnoProcesso, pNumeroProcesso, True, False)

        objProcessoAux.LoadFromSQL(objSQLBuilderF2.ToString)

        ' A PKID of 0 in the loaded result is treated as the process not being registered.
        If objProcessoAux.FieldByName("PKID").AsInteger = 0 Then
            parMensagem = "O Processo " & pNumeroProcesso & "/" & pAnoProcesso & " não se encontra cadastrado."
            objProcessoAux = Nothing
            Return False
        Else
            '-- Efetua a verificação se o usuário possui permissão de acesso à Unidade Gestora do Processo ou já está inicializado na classe
            If funVerificaPermissaoUG(objProcessoAux.FieldByName("cdUnidadeGestora").AsInteger, pAnoProcesso, pCodigoUsuario) = False Then
                parMensagem = "Este usuário não possuí permissão de acesso à Unidade Gestora: " & VBLibrary.VB6Methods.Format6(objProcessoAux.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0) & " - " & objProcessoAux.FieldByName("dsUnidadeGestora").AsString & " vinculada ao Processo."
                objProcessoAux = Nothing
                Return False
            End If

            'Verificação necessária na tela de Administrativo - Cadastro de Licitações - Tipo A, no qual o setor de licitação cadastrar o nr do processo na Final
            'Pode-se pesquisar na UG = 9999 ou =-1 e o processo não precisa ser da UG do usuário logado
            If (pValidaUgProcesso = True And objProcessoAux.FieldByName("cdUnidadeGestora").AsInteger <> pCodigoUnidadeGestora) And pCodigoUnidadeGestora < 9998 And pCodigoUnidadeGestora <> -1 Then
                parMensagem = "O Processo " & pNumeroProcesso & "/" & pAnoProcesso & " pertence a Unidade Gestora: " & VBLibrary.VB6Methods.Format6(objProcessoAux.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0) & " - " & objProcessoAux.FieldByName("dsUnidadeGestora").AsString & "."
                objProcessoAux = Nothing
                Return False
            Else
                ' The type check runs only when a type ID above zero is given, and compares it
                ' with the row's TIPOPROCESSO ID, not with cdTipoProcesso.
                If objProcessoAux.FieldByName("ID_TIPO_PROCESSO").AsInteger <> pIDTipoProcesso And pIDTipoProcesso > 0 Then
                    parMensagem = "O Processo " & pNumeroProcesso & "/" & pAnoProcesso & " pertence ao Tipo de Processo: " & objProcessoAux.FieldByName("dsTpProcesso").AsString & "."
                    objProcessoAux = Nothing
                    Return False
                Else
                    InicializaPorID(objProcessoAux.FieldByName("PKID").AsInteger)
                    objProcessoAux = Nothing
                    Return True
                End If
            End If
        End If
    End Function

End Class
