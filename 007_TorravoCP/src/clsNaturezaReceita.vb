' Loads, validates, saves and deletes a revenue-nature record from PPANaturezaReceita, together
' with its dated occurrences, its validity period (vigência) and its hierarchy level. It
' implements IContainerObjeto over a clsContainerDB for the main table, plus three
' clsObjBancoDados and business-object pairs for the related tables. Loading fills the vigência
' first and then picks the latest occurrence on or before a date. The save hooks use the code's
' mask to work out the level and parent ids, and write the occurrence only after the main row has
' its generated id. Many methods take the code from the data row when no screen controls are
' bound, and from the bound mask controls otherwise.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class clsNaturezaReceita
Implements IContainerObjeto

    ''' <summary>
    ''' Digit set used by funValidaCaracter to reject any digit inside a segment whose mask uses
    ''' "C".
    ''' </summary>
    Private Const numeros As String = "0123456789"
    ''' <summary>
    ''' Points at glfServicosDB.Data, the current PPANaturezaReceita rows; it is reassigned in
    ''' subInicializarBD so it follows the container held after initialization.
    ''' </summary>
    Private glfDados As clsContainer
    Private glfServicosDB As New clsContainerDB
    Private glfDataView As New clsGridData

    ''' <summary>
    ''' Bound screen controls keyed by field name; a count of zero switches several methods to their
    ''' non-screen path, which reads the code from the data row instead of the code control.
    ''' </summary>
    Private glfObjetosVinculados As New clsObjetosVinculados

    ' Controle da Persistencia da ocorrência
    Private glfOcorrenciaBD As New clsObjBancoDados
    ''' <summary>
    ''' The occurrence rows (PPANaturezaReceitaOcorrencia) are loaded through glfOcorrenciaBD, which
    ''' is bound to this business object in Class_Initialize_VB6.
    ''' </summary>
    Private glfOcorrenciaNegocio As New clsNaturezaRecOcor

    ' Controle da Persistência da Vigencia
    Private glfVigenciaBD As New clsObjBancoDados
    ''' <summary>
    ''' Holds the loaded vigência; its funRetornaMascara supplies the code mask that most level,
    ''' parent and validation steps depend on.
    ''' </summary>
    Private glfVigenciaNegocio As New clsNaturezaRecVigencia

    'Controle da Persistência da NivelVigencia
    Private glfNivelVigenciaBD As New clsObjBancoDados
    ''' <summary>
    ''' Business object for the level table; it is loaded by CarregaNivelVigencia from the
    ''' idNaturezaReceitaNivel of the current main row.
    ''' </summary>
    Private glfNivelVigenciaNegocio As New clsNaturezaReceitaNivel

    ''' <summary>
    ''' Id found for the typed code by LostFocus_cdNaturezaReceita or the lookup button; when above
    ''' zero, IContainerObjeto_CarregaRegistro loads occurrences by this id instead of by the
    ''' caller's where clause.
    ''' </summary>
    Private glfIdNatReceita As Integer = 0
    ''' <summary>
    ''' Occurrence chosen for the typed code: first the newest one in the current exercise,
    ''' otherwise the newest one up to it, or 0 when there is none.
    ''' </summary>
    Private glfIdNatReceitaOcorrencia As Integer
    ''' <summary>
    ''' Refreshed from idSituacao of the loaded occurrence each time
    ''' IContainerObjeto_CarregaRegistro runs.
    ''' </summary>
    Private glfSituacaoAtualNatureza As enuSituacaoNaturezaReceita = enuSituacaoNaturezaReceita.enuSNRIndefinida

    ''' <summary>
    ''' The screen controls below stay Nothing until subAssociaObjetos fills them, so code that
    ''' reads them needs bound objects.
    ''' </summary>
    Private glfcdNaturezaReceita As SUControls.SUMask
    Private glfdtAlteracao As SUControls.SUMask
    Private glfdtReferencia As SUControls.SUMask
    Private glfBtnBusca As SUControls.SUFocusButton
    Private glfTipo As VBLibrary.VB6ComboBox
    ''' <summary>
    ''' Copy of the vigência mask with every "9" replaced by "#", used for editing and checking the
    ''' typed code.
    ''' </summary>
    Private glfMascaraReceita As String = ""

    ''' <summary>
    ''' When True, every select here uses the no-lock service instead of the plain select.
    ''' </summary>
    Private glfNoLock As Boolean = False
    ''' <summary>
    ''' Controls both the backup step in DepoisGravar and the flag handed to the occurrence business
    ''' object before it is saved.
    ''' </summary>
    Private glfProcessaIntegridade As Boolean = True

    Public Sub New()
        Call Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Binds each clsObjBancoDados to its business object on the movement database; the main table
    ''' service itself is configured later, on first use, by subVerificaInicializacao.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        glfDados = glfServicosDB.Data
        Call glfVigenciaBD.Inicializar(glfVigenciaNegocio, enuBancoFinanceira.enuBancoFinanceiraMvto)
        Call glfNivelVigenciaBD.Inicializar(glfNivelVigenciaNegocio, enuBancoFinanceira.enuBancoFinanceiraMvto)
        Call glfOcorrenciaBD.Inicializar(glfOcorrenciaNegocio, enuBancoFinanceira.enuBancoFinanceiraMvto)
    End Sub

    ''' <summary>
    ''' Loads the main row by id and then every occurrence dated up to 31 December of glbExercicio,
    ''' leaving the cursor on the latest one, and finally makes sure a vigência is loaded.
    ''' </summary>
    Public Sub CarregaId(ByVal parIDNaturezaReceita As Integer)
        Dim lfWhere As String = ""

        ' On any error the translated message is shown, and Resume Next continues with the
        ' statement after the one that failed, so the remaining loads still run.
        On Error GoTo L0

        ' VERIFICA E FAZ A INICIALIZACAO INTERNA DA CLASSE
        Call subVerificaInicializacao()

        ' PRIMEIRO, PROCURA O ULTIMO CODIGO DE NATUREZA
        ' CADASTRADA - CASO NAO EXISTE, SEGUE O PROCEDIMENTO
        ' INTERNO PARA LOCALIZAR A ULTIMA OCORRENCIA
        lfWhere = modTabelas.PPANaturezaReceita.idNaturezaReceita & "=" & parIDNaturezaReceita
        ' The lock mode is chosen on every call, because NoLock can change between calls.
        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If
        Call glfServicosDB.Selecionar(lfWhere, "")
        If glfServicosDB.Data.Count > 0 Then
            ' The id is read back from the row that was found, so the occurrence filter is built
            ' only when the natureza exists.
            lfWhere = modTabelas.PPANaturezaReceita.idNaturezaReceita & "=" & glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.idNaturezaReceita).AsInteger
            lfWhere = lfWhere & " AND " & modTabelas.PPANaturezaReceitaOcorrencia.dtAlteracao & " <= '12/31/" & glbExercicio & "'"
            Call glfOcorrenciaBD.CarregaRegistro(lfWhere, True, False)
            ' The latest date ends up last after sorting; MoveLast makes it the current
            ' occurrence, e.g. of rows dated 01/01 and 15/06, the 15/06 one.
            Call glfOcorrenciaBD.Dados.OrderBy(modTabelas.PPANaturezaReceitaOcorrencia.dtAlteracao)
            glfOcorrenciaBD.Dados.MoveLast()
        End If
        ' The vigência is loaded from the main row only when none is loaded yet, so a vigência
        ' loaded earlier is kept as it is.
        subVerificaCarregarVigencia()

        Exit Sub
L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume Next
    End Sub

    ''' <summary>
    ''' Needs a vigência already loaded (by CarregaVigenciaNatureza or CarregaId); it finds the code
    ''' within that vigência and loads only its latest occurrence on or before parDtVigencia.
    ''' </summary>
    Public Sub CarregaNaturezaReceita(ByRef parcdNaturezaReceita As String,
                                      Optional parExibeMsg As Boolean = True,
                                      Optional parAnoPPA As Short = 0,
                                      Optional ByRef parDtVigencia As Date = #12/30/1899#,
                                      Optional parCarregaNaturezaDesativada As Boolean = False)
        Dim lfWhere As String = ""
        Dim lfAno As Short

        On Error GoTo L0

        ' An exercise of 0 means glbExercicio; e.g. with parAnoPPA 0 and glbExercicio 2020, lfAno
        ' is 2020.
        If parAnoPPA = 0 Then
            lfAno = glbExercicio
        Else
            lfAno = parAnoPPA
        End If

        ' Any date up to the default #12/30/1899# counts as not supplied and becomes 31/12 of
        ' lfAno; parDtVigencia is ByRef, so the caller's variable receives that date.
        If parDtVigencia <= #12/30/1899# Then
            parDtVigencia = VB6Methods.CDate6("31/12/" & lfAno)
        End If

        Call subVerificaInicializacao()

        If glfVigenciaBD.Dados.Count = 0 Then
            If parExibeMsg Then supSMsgBox("Não há vigência de Natureza da Receita selecionada [CarregaNaturezaReceita].", vbExclamation)
        Else
            ' The code is rewritten through the vigência mask and, being ByRef, returned to the
            ' caller in its edited form before it is used in the filter.
            parcdNaturezaReceita = glfVigenciaNegocio.EditaFormataConteudoMascara(parcdNaturezaReceita)
            lfWhere = modTabelas.PPANaturezaReceita.idNaturezaReceitaVigencia & "=" & glfVigenciaBD.Dados.FieldByName(modTabelas.PPANaturezaReceitaVigencia.idNaturezaReceitaVigencia).AsString
            lfWhere = lfWhere & " AND " & modTabelas.PPANaturezaReceita.cdNaturezaReceita & "=" & funSQLAjustaString(parcdNaturezaReceita)
            If glfNoLock Then
                glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
            Else
                glfServicosDB.Servico = enumContainerDBServico.enuSelect
            End If
            Call glfServicosDB.Selecionar(lfWhere, "")
            If glfServicosDB.Data.Count > 0 Then
                lfWhere = modTabelas.PPANaturezaReceita.idNaturezaReceita & "=" & glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.idNaturezaReceita).AsInteger
                ' The correlated subquery keeps only the occurrence with the greatest dtAlteracao
                ' not after the reference date for this natureza.
                lfWhere = lfWhere & " AND dtAlteracao = (Select max(NO.dtAlteracao) from PPANaturezaReceitaOcorrencia NO "
                lfWhere = lfWhere & "                    Where PPANaturezaReceitaOcorrencia.idNaturezaReceita = NO.idNaturezaReceita and no.DtAlteracao <= " & funSQLAjustaData(parDtVigencia) & ")"

                ' The active-only condition applies after the latest occurrence is chosen, so a
                ' natureza whose latest occurrence is inactive loads no occurrence at all rather
                ' than an older active one.
                If Not parCarregaNaturezaDesativada Then
                    lfWhere = lfWhere & " And idSituacao = 0"
                End If

                Call glfOcorrenciaBD.CarregaRegistro(lfWhere, True, False)
                Call glfOcorrenciaBD.Dados.OrderBy(modTabelas.PPANaturezaReceitaOcorrencia.dtAlteracao)
                glfOcorrenciaBD.Dados.MoveLast()
            End If
        End If
        Exit Sub
L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume Next
    End Sub

    ''' <summary>
    ''' Narrows occurrences that are already loaded down to the latest one on or before the given
    ''' date; an inactive result is emptied unless parCarregaNaturezaDesativada is set, which
    ''' callers see as a count of zero.
    ''' </summary>
    Public Sub CarregaOcorrenciaData(Optional ByVal pardtAlteracao As String = "", Optional parMostraMsg As Boolean = True, Optional parCarregaNaturezaDesativada As Boolean = False)
        Try

            If glfOcorrenciaBD.Dados.Count = 0 Then
                If parMostraMsg Then supSMsgBox("Natureza da Receita não cadastrada ou a mesma encontra-se inativa.", vbExclamation)
            Else
                ' An empty date means 31 December of glbExercicio, matching the default used by
                ' CarregaNaturezaReceita.
                If pardtAlteracao = "" Then
                    pardtAlteracao = "31/12/" & glbExercicio
                End If

                ' The filter is set on the occurrence container itself, so it stays in force for
                ' later readers of glfOcorrenciaBD.Dados.
                glfOcorrenciaBD.Dados.FilterFields = modTabelas.PPANaturezaReceitaOcorrencia.dtAlteracao
                glfOcorrenciaBD.Dados.Filter.FieldByName(modTabelas.PPANaturezaReceitaOcorrencia.dtAlteracao).AsString = VB6Methods.CDate6(pardtAlteracao)
                glfOcorrenciaBD.Dados.FilterComparisonOperator(modTabelas.PPANaturezaReceitaOcorrencia.dtAlteracao) = enuContainerComparisonOperator.enuLessThanOrEqual
                glfOcorrenciaBD.Dados.FilterApply()

                If glfOcorrenciaBD.Dados.Count > 0 Then
                    ' A single match is used directly; with several, sorting by date and moving
                    ' last selects the most recent.
                    If glfOcorrenciaBD.Dados.Count = 1 Then
                        glfOcorrenciaBD.Dados.MoveFirst()
                    Else
                        glfOcorrenciaBD.Dados.OrderBy(modTabelas.PPANaturezaReceitaOcorrencia.dtAlteracao)
                        glfOcorrenciaBD.Dados.MoveLast()
                    End If

                    If Not parCarregaNaturezaDesativada Then
                        If glfOcorrenciaBD.Dados.FieldByName(modTabelas.PPANaturezaReceitaOcorrencia.idSituacao).AsInteger <> 0 Then
                            ' Removing the rows is how an inactive natureza is reported:
                            ' funExisteRegistro then returns False.
                            glfOcorrenciaBD.Dados.DeleteAll()
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the level record named by idNaturezaReceitaNivel of the current main row, so a main
    ''' row must be loaded first.
    ''' </summary>
    Public Sub CarregaNivelVigencia()

        Try
            Call glfNivelVigenciaBD.CarregaRegistro(modTabelas.PPANaturezaReceitaNivel.idNaturezaReceitaNivel & "=" & glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.idNaturezaReceitaNivel).AsString, True, False)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the vigência whose dtReferencia is the greatest one not after the given date, e.g.
    ''' with vigências from 01/01/2018 and 01/01/2021 and date 30/06/2020, the 2018 one.
    ''' </summary>
    Public Sub CarregaVigenciaNatureza(ByVal parDtVigencia As String)
        Dim lfWhere As String = ""

        Try
            lfWhere = "PPANaturezaReceitaVigencia.dtReferencia = (SELECT MAX(dtReferencia)"
            lfWhere = lfWhere & "                             FROM PPANaturezaReceitaVigencia Vigencia "
            lfWhere = lfWhere & "                             WHERE Vigencia.dtReferencia <=" & funSQLAjustaData(parDtVigencia) & ")"

            Call glfVigenciaBD.CarregaRegistro(lfWhere, True, False)

            ' The "#" form of the mask is kept for the editing and validation routines used while
            ' the code is typed.
            glfMascaraReceita = Replace(glfVigenciaNegocio.funRetornaMascara, "9", "#")
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a dotted code from an array of level values, using the vigência mask to get each
    ''' level's width; a non-array argument or a missing vigência returns an empty string.
    ''' </summary>
    Public Function JuntaNiveis(ByVal parNiveis As Object) As String

        Dim lfRet As String
        Dim lfUbound As Short
        Dim lfNivel As Short
        Dim lfPos As Short
        Dim lfNiveisReceita() As Short

        Dim lfNaturezaReceita As String = ""
        Dim llMascara As String = ""

        Try
            ' GERA UM CODIGO DE NATUREZA DA
            ' RECEITA COM BASE NO NIVEL MASCARADO ($NIVEL)
            lfRet = ""
            If VB6Methods.IsArray6(parNiveis) Then
                If glfVigenciaBD.Dados.Count = 0 Then
                    supSMsgBox("Não foi selecionada nenhuma vigência para a Natureza da Receita.", vbExclamation)
                Else
                    ' Level rows of the current vigência are loaded here, which also serves
                    ' funRetornaIdNivelMascara and funMascaraZeradaAPartirNivel.
                    glfVigenciaNegocio.BDNatReceitaNiveis.CarregaRegistro(modTabelas.PPANaturezaReceitaNivel.idNaturezaReceitaVigencia & "=" & glfVigenciaBD.Dados.FieldByName(modTabelas.PPANaturezaReceitaVigencia.idNaturezaReceitaVigencia).AsString, True, False)
                    llMascara = glfVigenciaNegocio.funRetornaMascara
                    ' TROCA PONTO POR NIVEL
                    lfUbound = 1
                    ' Slot 0 is never used; level widths are counted from index 1, one slot per
                    ' dot-separated mask segment.
                    ReDim Preserve lfNiveisReceita(lfUbound)
                    ' Every non-dot character adds one to the current level's width, e.g. mask
                    ' "9.99.999" gives widths 1, 2 and 3.
                    For lfPos = 1 To VB6Methods.Len6(llMascara)
                        If Mid(llMascara, lfPos, 1) = "." Then
                            lfUbound = lfUbound + 1
                            ReDim Preserve lfNiveisReceita(lfUbound)
                        Else
                            ' INCREMENTA TAMANHO DO NIVEL
                            lfNiveisReceita(lfUbound) = lfNiveisReceita(lfUbound) + 1
                        End If
                    Next lfPos
                    lfNaturezaReceita = ""
                    ' Level n takes parNiveis(n - 1), as the input array is zero-based; a level of
                    ' width 0 is skipped along with its dot.
                    For lfNivel = 1 To VB6ArrayMethods.UBound6(lfNiveisReceita, 1)
                        If lfNiveisReceita(lfNivel) > 0 Then
                            'Caso não tenha nível na mascara, setando nível com "0"
                            If lfNivel - 1 > VB6ArrayMethods.UBound6(parNiveis, 1) Then
                                ' Levels beyond the input array are padded with zeros, e.g. widths
                                ' 1, 2, 3 with input {3} give "3.00.000".
                                lfNaturezaReceita = lfNaturezaReceita & VB6Methods.Format6("0", VB6Methods.String6(lfNiveisReceita(lfNivel), "0"), 0, 0)
                            Else
                                ' Each value is zero-padded to its level width, e.g. widths 1, 2,
                                ' 3 with input {3, 5, 7} give "3.05.007".
                                lfNaturezaReceita = lfNaturezaReceita & VB6Methods.Format6(parNiveis(lfNivel - 1), VB6Methods.String6(lfNiveisReceita(lfNivel), "0"), 0, 0)
                            End If

                            ' SE FOR O ULTIMO NIVEL, SAI...
                            If lfNivel < VB6ArrayMethods.UBound6(lfNiveisReceita, 1) Then
                                ' The dot is added only between levels, so the result has no
                                ' trailing separator.
                                lfNaturezaReceita = lfNaturezaReceita & "."
                            End If
                        End If
                    Next lfNivel
                    lfRet = lfNaturezaReceita
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
        JuntaNiveis = lfRet
    End Function

    ''' <summary>
    ''' Returns a new container with the ids of the direct children in the hierarchy table; a zero
    ''' argument means the current row's id, and rows pointing to themselves are excluded.
    ''' </summary>
    Public ReadOnly Property NaturezaReceitaFilhos(Optional ByVal parIdNaturezaReceitaAtual As Integer = 0) As clsContainer
        Get
            Dim lfRSPai As RecordSetFinanceira
            Dim lfResult As New clsContainer

            Try
                If parIdNaturezaReceitaAtual = 0 Then
                    parIdNaturezaReceitaAtual = glfDados.FieldByName(modTabelas.PPANaturezaReceita.idNaturezaReceita).AsInteger
                End If

                lfRSPai = New RecordSetFinanceira
                lfRSPai.setSQL("SELECT idNaturezaReceita " &
                    "FROM PPAhierarquiaNaturezaReceita " &
                    "WHERE idNaturezaReceitaPai = " + CType(parIdNaturezaReceitaAtual, String) + " AND idNaturezaReceita <> " + CType(parIdNaturezaReceitaAtual, String), enuBancoFinanceira.enuBancoFinanceiraMvto)
                lfRSPai.Exec()

                ' The field layout is loaded first so that the rows have columns to fill.
                lfResult.LoadFieldsFromRecordset(lfRSPai.snapShot)
                lfResult.LoadFromRecordset(lfRSPai.snapShot, False)

                Return lfResult
            Catch ex As Exception
                ' After an exception the getter ends without a return, so the caller gets Nothing
                ' instead of an empty container.
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            End Try

        End Get

    End Property

    ''' <summary>
    ''' Returns the parent ids of the given natureza (the current row's when 0), aliased to
    ''' idNaturezaReceita so both hierarchy properties return the same column name.
    ''' </summary>
    Public ReadOnly Property NaturezaReceitaPai(Optional ByVal parIdNaturezaReceitaAtual As Integer = 0) As clsContainer
        Get
            Dim lfRSPai As RecordSetFinanceira
            Dim lfResult As New clsContainer

            Try
                If parIdNaturezaReceitaAtual = 0 Then
                    parIdNaturezaReceitaAtual = glfDados.FieldByName(modTabelas.PPANaturezaReceita.idNaturezaReceita).AsInteger
                End If

                lfRSPai = New RecordSetFinanceira
                lfRSPai.setSQL("SELECT idNaturezaReceitaPai as idNaturezaReceita " &
                    "FROM PPAhierarquiaNaturezaReceita " &
                    "WHERE idNaturezaReceita = " + CType(parIdNaturezaReceitaAtual, String) + " AND idNaturezaReceitaPai <> " + CType(parIdNaturezaReceitaAtual, String), enuBancoFinanceira.enuBancoFinanceiraMvto)
                lfRSPai.Exec()

                lfResult.LoadFieldsFromRecordset(lfRSPai.snapShot)
                lfResult.LoadFromRecordset(lfRSPai.snapShot, False)

                Return lfResult
            Catch ex As Exception
                ' After an exception the result is Nothing instead of a container.
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            End Try

        End Get

    End Property

    Public ReadOnly Property NivelVigenciaNeg() As clsNaturezaReceitaNivel
        Get
            NivelVigenciaNeg = glfNivelVigenciaNegocio
        End Get
    End Property

    Public ReadOnly Property NivelVigenciaBD() As clsObjBancoDados
        Get
            NivelVigenciaBD = glfNivelVigenciaBD
        End Get
    End Property
    ''' <summary>
    ''' Sets up the main table service with idNaturezaReceita as key and generated ids; the key only
    ''' exists after a save, which DepoisGravar relies on.
    ''' </summary>
    Private Sub subInicializarBD(ByVal parDataBase As enuBancoFinanceira)
        Call glfServicosDB.Inicializar("PPANaturezaReceita", parDataBase, TipoParametro.tpPesquisa)
        glfServicosDB.CamposChave = "idNaturezaReceita"
        glfServicosDB.GeraId = True

        ' REFERENCIA A FUTURA GLFDADOS
        glfDados = glfServicosDB.Data
    End Sub

    ''' <summary>
    ''' Fills the vigência from the main row's idNaturezaReceitaVigencia only when a main row exists
    ''' and no vigência is loaded yet.
    ''' </summary>
    Private Sub subVerificaCarregarVigencia()
        Dim lfWhere As String = ""

        ' VERIFICA E SETA A TABELA DE VIGENCIA DA NATUREZA
        If glfServicosDB.Data.Count <> 0 Then
            If glfVigenciaBD.Dados.Count = 0 Then
                lfWhere = modTabelas.PPANaturezaReceitaVigencia.idNaturezaReceitaVigencia & "=" & glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.idNaturezaReceitaVigencia).AsString
                Call glfVigenciaBD.CarregaRegistro(lfWhere, True, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the table setup once: CamposChave stays empty until subInicializarBD sets it, so later
    ''' calls do nothing.
    ''' </summary>
    Private Sub subVerificaInicializacao()

        'VERIFICA SE FOI SELECIONADO ALGUMA VIGENCIA PARA A NATUREZA
        If glfServicosDB.CamposChave = "" Then
            Call InicializarTabelas()
            subInicializarBD(enuBancoFinanceira.enuBancoFinanceiraMvto)

        End If
    End Sub

    Public ReadOnly Property VigenciaBDNaturezaReceita() As clsObjBancoDados
        Get
            VigenciaBDNaturezaReceita = glfVigenciaBD
        End Get
    End Property

    Public ReadOnly Property VigenciaNaturezaReceita() As clsNaturezaRecVigencia
        Get
            VigenciaNaturezaReceita = glfVigenciaNegocio
        End Get
    End Property

    ''' <summary>
    ''' Part of IContainerObjeto; the value is read by every select this class performs.
    ''' </summary>
    Public Property NoLock As Boolean Implements IContainerObjeto.NoLock
        Get
            NoLock = glfNoLock
        End Get
        Set(ByVal Value As Boolean)
            glfNoLock = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes the code to the occurrence business object as its NivelAssinatura; this step never
    ''' fails.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio

        glfOcorrenciaNegocio.NivelAssinatura = glfServicosDB("cdNaturezaReceita").AsString
        Return True
    End Function

    ''' <summary>
    ''' Delegates the integrity check to the occurrence business object after giving it the current
    ''' code.
    ''' </summary>
    Public Function ProcessaIntegridadeRegistro() As Boolean
        Dim lfRetorno As Boolean
        Dim lfMsgRetorno As String = ""

        glfOcorrenciaNegocio.NivelAssinatura = glfServicosDB("cdNaturezaReceita").AsString

        lfRetorno = glfOcorrenciaNegocio.ProcessaIntegridadeRegistro()

        If lfMsgRetorno <> "" Then
            supSMsgBox(lfMsgRetorno, vbExclamation)
        End If

        Return lfRetorno
    End Function
    ''' <summary>
    ''' Defaults to True; set it to False to skip the backup and have the occurrence saved without
    ''' integrity processing.
    ''' </summary>
    Public Property ProcessaIntegridade As Boolean
        Get
            ProcessaIntegridade = glfProcessaIntegridade
        End Get
        Set(value As Boolean)
            glfProcessaIntegridade = value
        End Set
    End Property
    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function

    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar

    End Sub

    Public ReadOnly Property OcorrenciaObjBD() As clsObjBancoDados
        Get
            OcorrenciaObjBD = glfOcorrenciaBD
        End Get
    End Property

    Public ReadOnly Property OcorrenciaObjNegocio() As clsNaturezaRecOcor
        Get
            OcorrenciaObjNegocio = glfOcorrenciaNegocio
        End Get
    End Property


    Private ReadOnly Property IContainerObjeto_DataView() As clsGridData Implements IContainerObjeto.DataView
        Get
            IContainerObjeto_DataView = glfDataView
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_Container() As clsContainer Implements IContainerObjeto.Container
        Get
            IContainerObjeto_Container = glfDados
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            IContainerObjeto_ServicoDB = glfServicosDB
        End Get
    End Property


    Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            ObjetosVinculados = glfObjetosVinculados
        End Get
    End Property

    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        subInicializarBD(parDataBase)
    End Sub

    ''' <summary>
    ''' Without bound controls, it reloads the vigência from the row and sets the level and parent
    ''' ids itself; with controls, AntesGravar sets those ids, and this method only checks the 9.9.9
    ''' codes. In both modes an active occurrence then has its synthetic parent brought up to date,
    ''' and any failure sets parMsgRetorno and returns False.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        Dim lfRet As Boolean
        Dim lfNaturezaReceita As String = ""
        Dim lfMsgRetorno As String = ""
        Try
            lfNaturezaReceita = glfVigenciaNegocio.funRetornaMascara()

            If glfObjetosVinculados.Count = 0 Then

                ' The mask must come from the row's own vigência, since the loaded one may belong
                ' to a different date.
                If Not glfVigenciaBD.CarregaRegistro("idNaturezaReceitaVigencia = " & glfServicosDB.Data.FieldByName("idNaturezaReceitaVigencia").AsInteger, True, False) Then
                    parMsgRetorno = "Não foi possível carregar os registros da vigência." : Exit Function
                End If

                lfNaturezaReceita = glfVigenciaNegocio.funRetornaMascara()
                glfServicosDB.Data.FieldByName("idNaturezaReceitaNivel").AsInteger = funRetornaIdNivelMascara()
                ' The parent id comes from the level of the code under this vigência mask.
                glfServicosDB.Data.FieldByName("idNaturezaReceitaPai").AsInteger = funRetornaIdNivelPai(fugRetornaNivelMascaraReceita(glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.cdNaturezaReceita).AsString, lfNaturezaReceita), lfNaturezaReceita)

                ' A missing parent is allowed only for a first-level code, such as one with a
                ' non-zero first level and zeros in every later level.
                If glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.idNaturezaReceitaPai).AsInteger = 0 And Not EhRegistroPrimeiroNivelReceita() Then
                    parMsgRetorno = "Natureza da Receita " & glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.cdNaturezaReceita).AsString & " não possui registro Pai."
                    Exit Function
                End If

            Else

                If Mid(glfServicosDB.Data.FieldByName("CDNATUREZARECEITA").AsString, 1, 5) = "9.9.9" And Mid(glfServicosDB.Data.FieldByName("CDNATUREZARECEITA").AsString, 1, 7) <> "9.9.9.0" Then
                    parMsgRetorno = "Para o nível 9.9.9 somente é possível desdobrar a natureza a partir do 5º nível."
                    Exit Function
                End If

            End If

            ' Only an active occurrence (idSituacao 0) makes the synthetic parent record get
            ' created or updated, dated by funRetDataVigencia.
            If glfOcorrenciaBD.Dados.FieldByName(modTabelas.PPANaturezaReceitaOcorrencia.idSituacao).AsInteger = 0 Then
                'Natureza Sintética Pai
                'Valida Campos "Codigo NR", Natureza Receita Pai e "Vigencia"
                'Se a Natureza Pai nao existir o sistema cria duas ocorrencias da mesma, uma ativa e outra desativada conforme o dt alteração
                If Not fugAtualizaRegistroSinteticoReceita(glfServicosDB.Data.FieldByName("idNaturezaReceitaPai").AsInteger, funRetDataVigencia(), lfMsgRetorno) Then
                    parMsgRetorno = lfMsgRetorno
                    Exit Function
                End If
            End If
            lfRet = True
        Catch ex As Exception
            ' An exception leaves lfRet False, so validation fails after the message is shown.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

        Return lfRet
    End Function

    ''' <summary>
    ''' Uses the typed change date when the control is bound; otherwise it uses the dtAlteracao of
    ''' the loaded occurrence.
    ''' </summary>
    Private Function funRetDataVigencia() As Date
        If glfdtAlteracao Is Nothing Then
            funRetDataVigencia = glfOcorrenciaBD.DadosDB("dtAlteracao").AsDate
        Else
            funRetDataVigencia = VB6Methods.CDate6(glfdtAlteracao.Text)
        End If
    End Function

    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Return True
    End Function

    ''' <summary>
    ''' Runs once the main row has been written, because idNaturezaReceita is generated on save and
    ''' the occurrence, group and child updates need it.
    ''' </summary>
    Private Function IContainerObjeto_DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        ' An occurrence row must exist before its fields are set further down.
        If glfOcorrenciaBD.Dados.Count = 0 Then
            Call glfOcorrenciaBD.Dados.Insert()
        End If

        ' Group records are updated only in screen mode, since the date is read from the
        ' dtAlteracao control.
        If glfObjetosVinculados.Count > 0 Then
            If Not fugAtualizaRegistroGrupoNaturezaReceita(glfServicosDB.Data.FieldByName("idNaturezaReceitaPai").AsInteger,
                                                           glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger,
                                                           glfServicosDB.Data.FieldByName("idNaturezaReceitaVigencia").AsInteger,
                                                           VB6Methods.CDate6(glfdtAlteracao.Text)) Then
                Return False
            End If
        End If

        If Not fugAtualizaFilhosReceita(CShort(glfServicosDB("idNaturezaReceita").AsInteger), CShort(glfServicosDB("idNaturezaReceitaNivel").AsInteger),
                        glfServicosDB.Data.FieldByName("cdNaturezareceita").AsString, glfServicosDB("idNaturezaReceitavigencia").AsInteger) Then
            Return False
        End If

        ' Copying the generated id ties the occurrence to the main row before it is saved.
        glfOcorrenciaBD.Dados.FieldByName("idNaturezaReceita").AsInteger = glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger

        If glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger = 0 Then
            parMensagemErro = "Não foi possível calcular o valor para chave de controle da natureza."
            Return False
        Else
            If glfServicosDB.Data.FieldByName("idNaturezaReceitaVigencia").AsInteger = 0 Then
                parMensagemErro = "Não foi possível calcular a vigência correspondente ao cadastro da natureza."
                Return False
            Else
                ' In screen mode a code below the first level must have a parent; a missing parent
                ' stops the save at this point.
                If glfServicosDB.Data.FieldByName("idNaturezaReceitaPai").AsInteger = 0 AndAlso glfObjetosVinculados.Count > 0 Then
                    If fugRetornaNivelMascaraReceita(glfServicosDB.Data.FieldByName("cdNaturezareceita").AsString, VigenciaNaturezaReceita.funRetornaMascaraEdicao()) > 1 Then
                        parMensagemErro = "Não foi possível vincular o cadastro com a natureza de nível superior."
                        Return False
                    End If
                End If
            End If
        End If

        ' The backup is built from the service after the write, inside the same save, and a failed
        ' backup stops the save before the occurrence is written.
        If glfProcessaIntegridade Then 'Gera Backup caso seja informado (padrão=True)
            Dim lfCripto As CriptoGlobal = New CriptoGlobal
            Call lfCripto.Inicializar(enuCriptoTabela.enuPPANaturezaReceita)
            Dim sucesso = lfCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(Me.glfServicosDB)
            If sucesso = False Then
                Return False
            End If
        End If

        'Grava Ocorrência
        glfOcorrenciaNegocio.ProcessaIntegridade = glfProcessaIntegridade
        ' The occurrence is written last, with the integrity flag copied just before, so it is
        ' stored only when every earlier step succeeded.
        If Not glfOcorrenciaBD.Grava(parValidarDados, parMensagemErro) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads the main rows and their occurrences; the result is True whether or not rows were
    ''' found, so existence has to be checked on the containers.
    ''' </summary>
    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        Call glfServicosDB.Selecionar(parWhere, "")
        IContainerObjeto_CarregaRegistro = glfServicosDB.Data.Count > 0
        If IContainerObjeto_CarregaRegistro Then
            subCarregaCamposVinculados()
        End If
        ' With a known id, all occurrences of that natureza are loaded; otherwise parWhere is
        ' reused as is on the occurrence table, so it must name only columns that table also has.
        If glfIdNatReceita > 0 Then
            glfOcorrenciaBD.CarregaRegistro("idNaturezaReceita = " & glfIdNatReceita, True, False)

        Else
            glfOcorrenciaBD.CarregaRegistro(parWhere, True, False)
        End If
        ' Records the situation of the current occurrence for later use.
        glfSituacaoAtualNatureza = glfOcorrenciaBD.Dados.FieldByName("idSituacao").AsInteger

        Return True

    End Function

    ''' <summary>
    ''' Leaves one blank main row ready for entry and clears the occurrences; in screen mode the
    ''' code field is also emptied and disabled.
    ''' </summary>
    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
        If glfObjetosVinculados.Count > 0 Then
            glfcdNaturezaReceita.Enabled = False
            glfcdNaturezaReceita.Text = ""
        End If

        glfServicosDB.Data.DeleteAll()
        Call glfServicosDB.Data.Insert()
        Call glfOcorrenciaBD.Limpa()
    End Function

    ''' <summary>
    ''' Deletes groups, the current occurrence and the DE/PARA rows in that order; the natureza
    ''' itself, its account configuration, its system relationship and its backup go only when
    ''' existeMaisDeUmaOcorrencia is False. A failed group or DE/PARA deletion ends with the default
    ''' False.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(ByVal parWhere As String,
                                             ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Dim lfNaoPossuiVigencia As Boolean = False


        'Apaga Grupos
        If funExcluiRegistros(" idNaturezaReceita = " & glfServicosDB("idNaturezaReceita").AsInteger, "PPANaturezaReceitaGruposRec") Then

            ' The count is taken before the occurrence is deleted, so True means other occurrences
            ' remain and the natureza must be kept.
            lfNaoPossuiVigencia = existeMaisDeUmaOcorrencia(glfServicosDB("idNaturezaReceita").AsInteger)

            ' When the loaded occurrence has an id, only that occurrence is deleted; otherwise
            ' every occurrence matching parWhere is deleted.
            If glfOcorrenciaBD.Dados.FieldByName("idNaturezaReceitaOcorrencia").AsInteger > 0 Then
                If Not glfOcorrenciaBD.Exclui(parWhere & " AND idNaturezaReceitaOcorrencia = " & glfOcorrenciaBD.Dados.FieldByName("idNaturezaReceitaOcorrencia").AsInteger, parMensagemRetorno) Then
                    Exit Function
                End If
            Else
                If Not glfOcorrenciaBD.Exclui(parWhere, parMensagemRetorno) Then
                    Exit Function
                End If
            End If

            If funExcluiRegistros(" idNaturezaReceitaPARA = " & glfServicosDB("idNaturezaReceita").AsInteger, "PPARelacionamentoDEPARANaturezaReceita") Then
                If lfNaoPossuiVigencia = False Then
                    Dim daoConfigReceitaConta As ConfigReceitaContaDAO = New ConfigReceitaContaDAO

                    If Not daoConfigReceitaConta.ExcluirRegistrosNatureza(CStr(glfServicosDB("idNaturezaReceita").AsInteger), False) Then
                        Return False
                    End If

                    Dim nrSrv As NaturezaReceitaSistemaSrv = New NaturezaReceitaSistemaSrv
                    ' Removes the relationship with the system natureza for the current exercise,
                    ' starting on 1 January.
                    If Not nrSrv.Inicializar(CDate("01/01/" & glbExercicio), enuOrigemNatureza.Todas, enuTipoRelacionamento.Inexistente, False) Then
                        Return False
                    End If

                    Dim nr As NaturezaReceitaSistema = New NaturezaReceitaSistema
                    nr.Natureza.idNatureza = glfServicosDB("idNaturezaReceita").AsInteger
                    If Not nrSrv.ExcluirRelacionamento(nr) Then
                        Return False
                    End If

                    If Not funExcluiRegistros(parWhere, "PPANATUREZARECEITABACKUP") Then
                        Return False
                    End If

                    ' The main row is deleted last, after every dependent record is gone.
                    Return funExcluiRegistros(parWhere, "PPANATUREZARECEITA")

                Else
                    Return True
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Screen-mode only: it copies the typed code into the row and sets the level, parent and type.
    ''' The code must be copied first because funRetornaIdNivelPai reads it from the row, not from
    ''' the control.
    ''' </summary>
    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar

        glfServicosDB("cdNaturezaReceita").AsString = glfcdNaturezaReceita.Text
        glfServicosDB("idNaturezaReceitaNivel").AsInteger = funRetornaIdNivelMascara()
        glfServicosDB("idNaturezaReceitaPai").AsInteger = funRetornaIdNivelPai(fugRetornaNivelMascaraReceita(glfcdNaturezaReceita.Text, glfMascaraReceita), glfMascaraReceita)

        ' The combo box's ListIndex is stored directly as the occurrence type.
        glfOcorrenciaBD.DadosDB("idTipo").Value = glfTipo.ListIndex
        Return True
    End Function

    ''' <summary>
    ''' Removes links in both directions and the relationship handled by ApagaRelacionamentoComSiops
    ''' before the deletion; a failed DE/PARA deletion is reported but does not stop it.
    ''' </summary>
    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir

        Call subApagaDeParaNaturezaReceita(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger)

        Call ApagaRelacionamentoComSiops()

        Return True

    End Function

    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        Return True
    End Function

    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function

    ''' <summary>
    ''' Only the code field has focus-exit logic; every other field passes.
    ''' </summary>
    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        Dim lfResult As Boolean = True

        Select Case parCampo
            Case modTabelas.PPANaturezaReceita.cdNaturezaReceita
                lfResult = LostFocus_cdNaturezaReceita()
        End Select

        IContainerObjeto_LostFocus = lfResult
    End Function

    ''' <summary>
    ''' Fetches the bound controls by field name; it must run before any screen-mode method touches
    ''' them.
    ''' </summary>
    Private Sub subAssociaObjetos()
        glfcdNaturezaReceita = glfObjetosVinculados.Objeto(modTabelas.PPANaturezaReceita.cdNaturezaReceita)
        glfdtAlteracao = glfObjetosVinculados.Objeto(modTabelas.PPANaturezaReceita.dtAlteracao)
        glfTipo = glfObjetosVinculados.Objeto(modTabelas.PPANaturezaReceitaOcorrencia.idTipo)
        glfdtReferencia = glfObjetosVinculados.Objeto(modTabelas.PPANaturezaReceitaVigencia.DtReferencia)
        glfBtnBusca = glfObjetosVinculados.Objeto(modTabelas.PPANaturezaReceita.botaoBuscaVigencia)
    End Sub

    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
        Call subAssociaObjetos()
    End Sub

    ''' <summary>
    ''' Rejects a code made only of 9s or only of 0s with as many digits as the mask (e.g. "999" or
    ''' "000" for mask "#.##"), then checks each segment against the mask; on failure focus goes
    ''' back to the code field.
    ''' </summary>
    Private Function validaCodigoCategoria() As Boolean
        Dim lfcdNatureza As String = Replace(glfcdNaturezaReceita.Text, ".", "")
        Dim lfcdNaturezaMascara As String = Replace(glfMascaraReceita, ".", "")
        Dim lfNaturezaMascarada As String = ""

        validaCodigoCategoria = False

        If lfcdNatureza = VB6Methods.String6(VB6Methods.Len6(lfcdNaturezaMascara), "9") Or lfcdNatureza = VB6Methods.String6(VB6Methods.Len6(lfcdNaturezaMascara), "0") Then
            supSMsgBox("Natureza da receita inválida.", vbInformation)
            subVoltaCampo(glfcdNaturezaReceita)
        Else
            lfNaturezaMascarada = supEditaMascara(glfcdNaturezaReceita.Text, glfMascaraReceita)
            If Not validaMascaraReceita(lfNaturezaMascarada) Then
                Call supSMsgBox("O código informado (" & supEditaMascara(glfcdNaturezaReceita.Text, glfMascaraReceita) & ") não está compatível com a máscara da receita." & vbNewLine & _
                                "A máscara da receita atual é: " & glfMascaraReceita & vbNewLine & _
                                "Sendo:" & vbNewLine & "   9 - Somente Numérico ", vbInformation)
                Call subVoltaCampo(glfcdNaturezaReceita)
            Else
                validaCodigoCategoria = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Cleans, pads and masks the typed code, validates it, then loads the existing natureza or
    ''' prepares a new row; it returns True only when the code is accepted, and then locks the code
    ''' field.
    ''' </summary>
    Private Function LostFocus_cdNaturezaReceita() As Boolean
        Dim lfPos As Integer

        LostFocus_cdNaturezaReceita = False

        ' The vigência comes from the typed reference date; without one there is no mask, so
        ' nothing else happens.
        If supValidaCampo(glfcdNaturezaReceita) Then
            If supCampoPreenchido(glfcdNaturezaReceita) Then
                If glfVigenciaBD.CarregaRegistro("dtReferencia = " & funSQLAjustaData(glfdtReferencia.Text), True, False) Then
                    ' CARREGA MASCARA PARA MANIPULAR CAMPO
                    glfMascaraReceita = Replace(glfVigenciaNegocio.funRetornaMascara, "9", "#")

                    ' These characters are removed before padding so they do not count toward the
                    ' code's length.
                    glfcdNaturezaReceita.Text = Replace(glfcdNaturezaReceita.Text, "’", "")
                    glfcdNaturezaReceita.Text = Replace(glfcdNaturezaReceita.Text, "[", "")
                    glfcdNaturezaReceita.Text = Replace(glfcdNaturezaReceita.Text, "^", "")
                    glfcdNaturezaReceita.Text = Replace(glfcdNaturezaReceita.Text, "'", "")
                    glfcdNaturezaReceita.Text = Replace(glfcdNaturezaReceita.Text, "\", "")
                    glfcdNaturezaReceita.Text = Replace(glfcdNaturezaReceita.Text, "-", "")
                    glfcdNaturezaReceita.Text = Replace(glfcdNaturezaReceita.Text, "/", "")
                    glfcdNaturezaReceita.Text = Replace(glfcdNaturezaReceita.Text, "]", "")
                    glfcdNaturezaReceita.Text = supTiraMascara(glfcdNaturezaReceita.Text, lfPos)
                    ' Pads zeros on the right up to the mask's length; e.g. if the mask gives 8
                    ' characters and the entry 3, five zeros are appended.
                    glfcdNaturezaReceita.Text = Trim(glfcdNaturezaReceita.Text) & VB6Methods.String6(VB6Methods.Len6(supTiraMascara(glfMascaraReceita, lfPos)) - VB6Methods.Len6(glfcdNaturezaReceita.Text), "0")
                    glfcdNaturezaReceita.Text = supEditaMascara(glfcdNaturezaReceita.Text, glfMascaraReceita)

                    ' VALIDA CODIGO MASCARA DE RECEITA
                    If validaCodigoCategoria() Then
                        ' PREPARA AVANCO PARA PROXIMO CAMPO
                        glfdtAlteracao.Enabled = True
                        ' The date field and the vigência search button are enabled only after the
                        ' code passes validation.
                        glfBtnBusca.Enabled = True

                        ' VERIFICA SE EXISTE NATUREZA
                        glfIdNatReceita = fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(glfcdNaturezaReceita.Text), glfVigenciaBD.Dados.FieldByName("idNaturezaReceitaVigencia").AsInteger, 0)
                        If Trim(glfdtAlteracao.Text) = "" Then
                            If glfIdNatReceita > 0 Then
                                'Busca id_naturezaReceitaOcorrencia da ocorrencia do ano
                                'corrente ou a mais recente para o lookup
                                glfIdNatReceitaOcorrencia = funBuscaUnicaVigenciaAteExercicio(glfIdNatReceita, True)
                                If glfIdNatReceitaOcorrencia = 0 Then
                                    glfIdNatReceitaOcorrencia = funBuscaUnicaVigenciaAteExercicio(glfIdNatReceita, False)
                                End If
                                'Executa lookup para carregar os dados do grid
                                IContainerObjeto_CarregaRegistro("idNaturezaReceita = " & glfIdNatReceita)
                                'Carrega a ocorrência.
                                If glfIdNatReceitaOcorrencia = 0 Then
                                    ' Without a chosen occurrence, all occurrences of the natureza
                                    ' are loaded; otherwise only the one selected above.
                                    glfOcorrenciaBD.CarregaRegistro("idNaturezaReceita = " & glfIdNatReceita, True, False)
                                Else
                                    glfOcorrenciaBD.CarregaRegistro("idNaturezaReceitaOcorrencia = " & glfIdNatReceitaOcorrencia, True, False)
                                End If
                                'Prepara para exibir botões.
                                supVoltaCampo(glfdtAlteracao)
                            End If
                        Else
                            If glfIdNatReceita > 0 Then
                                'Se realmente existir, carrega

                                IContainerObjeto_CarregaRegistro("idNaturezaReceita = " & glfIdNatReceita)
                            Else
                                'Se não carrega, insere
                                glfDados.DeleteAll()
                                ' An unknown code with a date typed gives a fresh blank row for a
                                ' new registration.
                                glfDados.Insert()
                            End If
                        End If

                        ' ESTANDO DO "KEY" DO CONTAINER, TRAVA O
                        ' CAMPO PARA NAO PERMITIR ALTERAR
                        glfcdNaturezaReceita.Enabled = False

                        ' Returning True lets the screen move on; every failure path leaves the
                        ' result False.
                        LostFocus_cdNaturezaReceita = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Reports whether the code's parent, taken by dropping its last level, has children at a level
    ''' other than the code's own; it returns False when fugLicencaUsoCliente fails or the query
    ''' does not run.
    ''' </summary>
    Private Function funMascaraInformadaDiferente(ByVal parCdNaturezaInformada As String) As Boolean
        Dim lfcdNatureza As String = ""
        Dim lfCD As String() = Nothing
        Dim lfRs As DAORecordset = Nothing

        If Not fugLicencaUsoCliente() Then
            funMascaraInformadaDiferente = False
            Exit Function
        End If

        lfcdNatureza = funRetornaNaturezaReceitaSemZeros(parCdNaturezaInformada)
        lfCD = VB6Methods.Split6(supEditaMascara(lfcdNatureza, glbMascaraReceita), ".", -1, CompareMethod.Binary)
        ' Dropping the last segment and padding zeros rebuilds the parent code, e.g. segments 1,
        ' 2, 3 under a three-digit mask become "12" and then "120".
        ReDim Preserve lfCD(VB6ArrayMethods.UBound6(lfCD, 1) - 1)
        lfcdNatureza = Join(lfCD, "")

        While VB6Methods.Len6(lfcdNatureza) < VB6Methods.Len6(Replace(glbMascaraReceita, ".", ""))
            lfcdNatureza = lfcdNatureza & "0"
        End While

        lfcdNatureza = supEditaMascara(lfcdNatureza, glbMascaraReceita)

        If supConsultaSQL("SELECT TOP 1 1" & _
                            " FROM DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO" & _
                            " WHERE nrNivelReceita <>" & fugRetornaNivelMascaraReceita(parCdNaturezaInformada, glbMascaraReceita) & _
                            "   AND idNaturezaReceitaPai = (SELECT idNaturezaReceita" & _
                            "                               FROM " & glbPrefixoPPA & "PPA.dbo.ppaNaturezaReceita" & _
                            "                               WHERE cdNaturezaReceita = " & funSQLAjustaString(lfcdNatureza) & ")", 0, glbDatabaseMvtoODBC, lfRs) Then

            funMascaraInformadaDiferente = lfRs.EOF = False

        End If

    End Function

    ''' <summary>
    ''' Counts occurrences of the natureza, optionally narrowed by parWhere, and returns True only
    ''' for more than one; a failed query also returns False.
    ''' </summary>
    Private Function existeMaisDeUmaOcorrencia(ByVal parNatureza As Integer, Optional ByVal parWhere As String = "") As Boolean
        Dim lfSQL As String = ""
        Dim lfRS As New RecordSetFinanceira
        Dim lfWhere As String = ""

        existeMaisDeUmaOcorrencia = False

        If parWhere <> "" Then
            lfWhere = parWhere & " AND PPO.idNaturezaReceita = " & parNatureza
        Else
            lfWhere = " PPO.idNaturezaReceita = " & parNatureza
        End If

        lfSQL = " Select count(*) Qtde  From PPANaturezaReceitaOcorrencia PPO Where " & lfWhere

        Call lfRS.setSQL(lfSQL, enuBancoFinanceira.enuBancoFinanceiraMvto)

        If lfRS.Exec Then
            existeMaisDeUmaOcorrencia = lfRS("Qtde") > 1
        End If

        lfRS = Nothing
    End Function

    ''' <summary>
    ''' Returns the id of the newest occurrence dated in glbExercicio (or, with False, in any year
    ''' up to it), or 0 when none exists.
    ''' </summary>
    Private Function funBuscaUnicaVigenciaAteExercicio(ByVal parNatureza As Integer, Optional ByVal parExercicioCorrente As Boolean = False) As Integer
        Dim lfSql As String
        Dim lfRs As RecordSetFinanceira

        lfRs = New RecordSetFinanceira
        lfSql = " Select idNaturezaReceitaOcorrencia From PPANaturezaReceitaOcorrencia PPO "
        funBuscaUnicaVigenciaAteExercicio = 0

        If parExercicioCorrente Then
            lfSql = lfSql & " Where PPO.idNaturezaReceita = " & parNatureza & " AND YEAR(dtAlteracao) = " & glbExercicio
        Else
            lfSql = lfSql & " Where PPO.idNaturezaReceita = " & parNatureza & " AND YEAR(dtAlteracao) <= " & glbExercicio
        End If

        lfSql = lfSql & " ORDER BY dtAlteracao DESC"
        lfRs.setSQL(lfSql, enuBancoFinanceira.enuBancoFinanceiraMvto)
        If lfRs.Exec AndAlso Not lfRs.EOF Then
            funBuscaUnicaVigenciaAteExercicio = lfRs("idNaturezaReceitaOcorrencia")
        End If

        lfRs = Nothing
    End Function

    ''' <summary>
    ''' For a mask segment containing "9", the content must convert to Short, and a failed
    ''' conversion jumps to L1 with the result False; for one containing "C", any digit fails; other
    ''' masks pass.
    ''' </summary>
    Private Function funValidaCaracter(ByVal parMascara As String, ByVal parConteudo As String) As Boolean
        Dim lfPos As Short
        Dim lfResult As Boolean = False

        On Error GoTo L1

        If StrPos("9", parMascara) > 0 Then
            lfPos = CShort(parConteudo)
        ElseIf StrPos("C", parMascara) > 0 Then
            For lfPos = 1 To VB6Methods.Len6(parConteudo)
                If StrPos(Mid(parConteudo, lfPos, 1), numeros) > 0 Then Exit Function
            Next
        End If

        lfResult = True
L1:
        funValidaCaracter = lfResult
    End Function

    ''' <summary>
    ''' Splits the vigência mask and the code on dots and checks each code segment against the mask
    ''' segment at the same index; the first failing segment returns False.
    ''' </summary>
    Private Function validaMascaraReceita(ByVal parcdNaturezaReceita As String) As Boolean
        Dim lfMascaraReceita As New clsContainer
        Dim lfNaturezaReceita As New clsContainer

        validaMascaraReceita = False
        Call lfMascaraReceita.AddField("Mascara", enuContainerDataType.enuString)
        Call lfMascaraReceita.SplitS("Mascara", ".", glfVigenciaNegocio.funRetornaMascara)
        Call lfNaturezaReceita.AddField("Mascara", enuContainerDataType.enuString)
        Call lfNaturezaReceita.SplitS("Mascara", ".", parcdNaturezaReceita)

        Call lfNaturezaReceita.MoveFirst()
        Call lfMascaraReceita.MoveFirst()
        ' PARA CADA POSICAO DA MASCARA
        While Not lfNaturezaReceita.EOF
            ' The mask cursor follows the code's index, so the two lists line up segment by
            ' segment.
            lfMascaraReceita.Index = lfNaturezaReceita.Index
            If Not funValidaCaracter(lfMascaraReceita.FieldByName("Mascara").AsString, lfNaturezaReceita.FieldByName("Mascara").AsString) Then Exit Function
            lfNaturezaReceita.MoveNext()
        End While

        validaMascaraReceita = True

        lfMascaraReceita = Nothing
        lfNaturezaReceita = Nothing

    End Function

    Private Sub subCarregaCamposVinculados()

    End Sub

    ''' <summary>
    ''' Opens the lookup for the typed code (limited to occurrences up to glbExercicio when the
    ''' license check passes) and places the chosen date in the date field.
    ''' </summary>
    Private Function ClickButton_botaoBuscaVigencia() As Boolean
        Dim lfWhere As String = "cdNaturezaReceita = " & funSQLAjustaString(glfcdNaturezaReceita.Text)

        If fugLicencaUsoCliente() Then
            lfWhere = lfWhere & " AND YEAR(dtAlteracao) <= " & glbExercicio
        End If

        glfIdNatReceita = fugConsultaNaturezaReceita(lfWhere, "cdNaturezaReceita idTipo dsNaturezaReceita @DtAlteracao idSituacao", "[Natureza da Receita] [Tipo] [Descrição] [A partir de] [Situação]", "25 12 55 15 12", glfcdNaturezaReceita)

        ' glbItemSelect carries the lookup's choice; it is reset after use, and a TAB key press
        ' moves focus on so the date field's handling runs.
        If glbItemSelect <> "" Then
            glfdtAlteracao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            subVoltaCampo(glfdtAlteracao)
            modRotinas.SendKeys("{TAB}", False)
        End If
        ClickButton_botaoBuscaVigencia = True
    End Function


    ''' <summary>
    ''' Opens the general natureza lookup; when it returns 0, focus goes back to the code field.
    ''' </summary>
    Private Function ClickButton_NaturezaReceita() As Boolean

        If fugConsultaNaturezaReceita("", "@cdNaturezaReceita dsNaturezaReceita DtAlteracao ", "[Natureza da Receita] [Descrição] [A partir de]", "30 60 15", glfcdNaturezaReceita) = 0 Then
            subVoltaCampo(glfcdNaturezaReceita)
        End If
        If glbItemSelect <> "" Then
            glfdtAlteracao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            glfcdNaturezaReceita.Enabled = True

            modRotinas.SendKeys("{TAB}", False)
        End If
        ClickButton_NaturezaReceita = True
    End Function

    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
        Dim lfResult = True
        Select Case parCampo
            Case modTabelas.PPANaturezaReceita.botaoBuscaVigencia
                lfResult = ClickButton_botaoBuscaVigencia()
            Case modTabelas.PPANaturezaReceita.cdNaturezaReceita
                lfResult = ClickButton_NaturezaReceita()
        End Select
        IContainerObjeto_ClickButton = lfResult
    End Function


    ''' <summary>
    ''' Finds the parent's id in the same vigência by taking the parent code of the row's code,
    ''' padding it with zeros and reapplying the mask; it returns 0 when nothing is found or an
    ''' error occurs.
    ''' </summary>
    Private Function funRetornaIdNivelPai(ByVal parNivelAtual As Integer, ByVal parMascaraReceita As String) As Integer
        Dim lfSQL As String = ""
        Dim lfRS As New RecordSetFinanceira
        Dim lfcdNaturezaReceita As String = ""
        Dim lfMascaraEdicao As String = ""
        Dim lfPos As Short

        funRetornaIdNivelPai = 0

        ' REALIZA VALIDAÇÃO LOCAL DO CODIGO DO MASCARA
        Try
            lfcdNaturezaReceita = funRetornaCodigoPai(parNivelAtual, glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.cdNaturezaReceita).AsString)
            ' Zeros are appended until the length matches the mask, so a shortened parent code
            ' compares equal to the stored full-length code.
            lfcdNaturezaReceita = Trim(supTiraMascara(lfcdNaturezaReceita, lfPos)) & VB6Methods.String6(VB6Methods.Len6(supTiraMascara(parMascaraReceita, lfPos)) - VB6Methods.Len6(supTiraMascara(lfcdNaturezaReceita, lfPos)), "0")

            lfMascaraEdicao = Replace(parMascaraReceita, "9", "#")
            ' PESQUISA A NATUREZA PAI
            ' FILTRO POR VIGENCIA OU DATA
            If lfcdNaturezaReceita <> "" Then
                lfSQL = "Select idNaturezaReceita from PPANaturezaReceita "
                lfSQL = lfSQL & "WHERE " & modTabelas.PPANaturezaReceita.idNaturezaReceitaVigencia & " = " & glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.idNaturezaReceitaVigencia).AsString
                lfSQL = lfSQL & " and cdNaturezaReceita = " & funSQLAjustaString(supEditaMascara(lfcdNaturezaReceita, lfMascaraEdicao))

                Call lfRS.setSQL(lfSQL, enuBancoFinanceira.enuBancoFinanceiraMvto)

                If lfRS.Exec Then
                    If Not lfRS.EOF Then
                        funRetornaIdNivelPai = lfRS("idNaturezaReceita")
                    End If
                End If
            End If

            lfRS = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns the id of the level row matching the code's level, or -1 when that level is not
    ''' among the loaded level rows.
    ''' </summary>
    Private Function funRetornaIdNivelMascara() As Integer
        Dim lfcdNaturezaReceita As String = ""
        Dim lfMascaraReceita As String = ""
        Dim lfNivelMascara As Integer

        funRetornaIdNivelMascara = -1

        ' Without a bound control, the row's code and the global mask (with "#" changed back to
        ' "9") are used; otherwise the typed code and the vigência mask.
        If glfcdNaturezaReceita Is Nothing Then
            lfcdNaturezaReceita = glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.cdNaturezaReceita).AsString
            lfMascaraReceita = Replace(glbMascaraReceita, "#", "9")
        Else
            lfcdNaturezaReceita = glfcdNaturezaReceita.Text
            lfMascaraReceita = glfVigenciaNegocio.funRetornaMascara
        End If

        lfNivelMascara = fugRetornaNivelMascaraReceita(lfcdNaturezaReceita, lfMascaraReceita)

        If glfVigenciaNegocio.BDNatReceitaNiveis.Dados.Locate("nrNivel", lfNivelMascara) Then
            funRetornaIdNivelMascara = glfVigenciaNegocio.BDNatReceitaNiveis.Dados.FieldByName("idNaturezaReceitaNivel").AsInteger
        End If

    End Function

    ' Função que verifica se há a ocorrência de Natureza ligando com algum Grupo de Conta
    Public Function ExisteRegistroAplicacaoFinanceira() As Boolean

        ' The check is not limited to the current natureza: it is True when any natureza is linked
        ' to a group whose vigência matches the vigência of that natureza's level.
        ExisteRegistroAplicacaoFinanceira = supExisteSQL("SELECT NatRec.cdNaturezaReceita " &
                                             " FROM PPANaturezaReceita NatRec,PPANaturezaReceitaNivel NatNivel, PPANaturezaReceitaGrupos PPG, PPANaturezaReceitaGruposRec PPGR  " &
                                             " WHERE NatRec.idNaturezaReceitaNivel = NatNivel.idNaturezaReceitaNivel " &
                                             " AND NatRec.idNaturezaReceita = PPGR.IdNaturezaReceita " &
                                             " AND PPGR.idNaturezaReceitaGrupos = PPG.idNaturezaReceitaGrupos " &
                                             " AND NatNivel.idNaturezaReceitaVigencia = PPG.IdNaturezaReceitaVigencia ",
                                             512,
                                             glbDataBasePAODBC)

    End Function
    ''' <summary>
    ''' Copies the parent's account configuration to the natureza when the parent has one and the
    ''' natureza has none; both of those cases return True unchanged. The relationship type depends
    ''' on fugLicencaUsoCliente, and dates are taken from 1 January of glbExercicio.
    ''' </summary>
    Public Function AtualizarConfiguracaoNatureza(codigoNaturezaReceita As String) As Boolean
        Dim srv As New NaturezaReceitaSistemaSrv
        Dim natureza As NaturezaReceitaSistema
        Dim naturezaPai As NaturezaReceitaSistema

        Dim configReceitaContaPai As ConfigReceitaConta
        Dim configReceitaConta As ConfigReceitaConta
        Dim colecaoConfiguracao As Collection

        Dim dtVigencia As Date = VB6Methods.CDate6("01/01/" & glbExercicio)

        If fugLicencaUsoCliente() Then
            If Not srv.Inicializar(dtVigencia, enuOrigemNatureza.Sistema, enuTipoRelacionamento.Usuario, False) Then
                Return False
            End If
        Else
            If Not srv.Inicializar(dtVigencia, enuOrigemNatureza.Sistema, enuTipoRelacionamento.BaseOrigem, False) Then
                Return False
            End If
        End If

        If Not srv.ObterNaturezaPorCodigo(codigoNaturezaReceita, natureza) Then
            Return False
        End If

        ' The parent is looked up by the code that CalcularCodigoPai derives; failing to find it
        ' ends with False.
        If Not srv.ObterNaturezaPorCodigo(natureza.Natureza.CalcularCodigoPai, naturezaPai) Then
            Return False
        End If

        Dim srvConfig As New ConfigReceitaContaSrv
        srvConfig.Inicializar(dtVigencia, False, False)

        configReceitaContaPai = srvConfig.ObterConfiguracaoPorNatureza(naturezaPai.Natureza.CodigoNatureza)
        If configReceitaContaPai Is Nothing Then
            Return True
        End If

        configReceitaConta = srvConfig.ObterConfiguracaoPorNatureza(natureza.Natureza.CodigoNatureza)
        If Not configReceitaConta Is Nothing Then
            Return True
        End If

        configReceitaConta = New ConfigReceitaConta

        ' The new configuration takes over the parent's list of accounts.
        If Not configReceitaConta.Inicializar(natureza, configReceitaContaPai.ListaContas) Then
            Return False
        End If

        colecaoConfiguracao = New Collection()
        colecaoConfiguracao.Add(configReceitaConta)

        If Not srvConfig.GravarConfiguracoes(colecaoConfiguracao) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' True when the first level is a digit from 1 to 9 and every later level is zero, e.g. "1.0.0"
    ''' is true while "1.1.0" and "0.0.0" are false.
    ''' </summary>
    Public Function EhRegistroPrimeiroNivelReceita() As Boolean
        Dim lfCdNatureza As String = ""
        Dim lfPrimeirosNiveis As String = ""

        If glfObjetosVinculados.Count = 0 Then
            lfCdNatureza = glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.cdNaturezaReceita).AsString
        Else
            lfCdNatureza = glfcdNaturezaReceita.Text
        End If

        lfPrimeirosNiveis = "1;2;3;4;5;6;7;8;9"

        EhRegistroPrimeiroNivelReceita = (InStr(1, lfPrimeirosNiveis, fugRetornaValorNivel(lfCdNatureza, 1), CompareMethod.Text) > 0) And funMascaraZeradaAPartirNivel(2)

    End Function

    Public Function funExisteRegistro() As Boolean
        funExisteRegistro = glfOcorrenciaBD.Dados.Count > 0
    End Function

    ''' <summary>
    ''' Returns False as soon as any level from parNivel up to the number of loaded level rows has a
    ''' value above zero; if parNivel is past that number, the loop does not run and the result is
    ''' True.
    ''' </summary>
    Private Function funMascaraZeradaAPartirNivel(ByVal parNivel As Short) As Boolean
        Dim lfNivel As Short
        Dim lfcdNatureza As String

        funMascaraZeradaAPartirNivel = False

        If glfObjetosVinculados.Count = 0 Then
            lfcdNatureza = glfServicosDB.Data.FieldByName(modTabelas.PPANaturezaReceita.cdNaturezaReceita).AsString
        Else
            lfcdNatureza = glfcdNaturezaReceita.Text
        End If

        For lfNivel = parNivel To glfVigenciaNegocio.BDNatReceitaNiveis.Dados.Count
            If fugRetornaValorNivel(lfcdNatureza, lfNivel) > 0 Then
                Exit Function
            End If
        Next lfNivel

        funMascaraZeradaAPartirNivel = True
    End Function


    ''' <summary>
    ''' Deletes DE/PARA rows where the natureza is on either side; a failure passes a message on
    ''' through TratamentoExcecoes but does not stop the caller.
    ''' </summary>
    Private Sub subApagaDeParaNaturezaReceita(ByVal paridNaturezaReceita As Integer)
        Dim lfSQL As String

        lfSQL = " DELETE FROM PPADeParaNaturezaReceita" &
                " WHERE idNaturezaReceitaDE = " & paridNaturezaReceita &
                "    OR idNaturezaReceitaPARA = " & paridNaturezaReceita

        If Not supExecutaSQL(lfSQL, 512, glbDataBasePAODBC) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir o DE x PARA da Natureza.")
        End If

    End Sub

    ''' <summary>
    ''' The relationship is removed only when the DAO initializes for funRetDataVigencia and reports
    ''' an occurrence already registered.
    ''' </summary>
    Private Sub ApagaRelacionamentoComSiops()
        Dim daoNaturezaSIOPS As NaturezaReceitaSiopsDAO = New NaturezaReceitaSiopsDAO

        If daoNaturezaSIOPS.Inicializar(funRetDataVigencia(), enuTipoRelacionamento.Inexistente) AndAlso daoNaturezaSIOPS.existeOcorrenciaCadastrada Then
            daoNaturezaSIOPS.ExcluirRelacionamentoComNaturezaSistema(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger, True)
        End If
    End Sub

End Class
