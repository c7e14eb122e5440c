' Edits and stores the rows of table PPACC_TCE_Contas that tie a TCE current account to typed
' codes, and exposes them to a host through IContainerObjeto. The host calls Inicializar to bind
' the table, keys and grid columns. CarregaRegistro then loads the rows joined to their
' descriptions. While the user edits, the grid events validate each cell and fill in the
' descriptions. When saving, ValidarDados checks the rows, and AntesGravar copies the grid into
' the database container, stamps the master key fields and deletes the stored rows for that
' master. MasterObjeto and MasterCampos must be set before loading, validating or saving, because
' those steps read the master's fields directly.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class clsObjNegCCTCEConta
    Implements IContainerObjeto

    ''' <summary>
    ''' Table name shared by the database service set up in Inicializar and by the delete in Exclui.
    ''' </summary>
    Private Const kTabela As String = "PPACC_TCE_Contas"

    ''' <summary>
    ''' Taken from glfServicosDB.Data when the object is constructed; ValidarDados reads it and the
    ''' Container property exposes it.
    ''' </summary>
    Private glfDados As clsContainer
    Private glfServicosDB As New clsContainerDB
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the grid's ClickButton,
    ''' FetchToolTip and ValidateCell events.
    ''' </summary>
    Private WithEvents glfDataView As New clsGridData

    Private glfObjetosVinculados As New clsObjetosVinculados
    Private glfMasterObjeto As clsObjBancoDados
    ''' <summary>
    ''' Comma-separated field names. Each one must exist both in the master's Dados and in this
    ''' container, because subAtualizaCamposChave copies them and Exclui filters on them.
    ''' </summary>
    Private glfMasterCampos As String = ""
    ''' <summary>
    ''' Set in AssociaObjetosVinculados and may stay Nothing, so each use checks it first.
    ''' </summary>
    Private glfAba As SUControls.SUTab
    ''' <summary>
    ''' When True, CarregaRegistro switches the service to enuSelectNoLock.
    ''' </summary>
    Private glfNoLock As Boolean = False

    ''' <summary>
    ''' Called from New so that glfDados exists before the host calls Inicializar.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        glfDados = glfServicosDB.Data

    End Sub

    ''' <summary>
    ''' Routes the lookup button to the matching search for the only two editable columns.
    ''' </summary>
    Private Sub glfDataView_ButtonClick(ByVal ColumnName As String) Handles glfDataView.ClickButton

        If ColumnName = "idTipo" Then
            Call subConsultaidTipo()
        ElseIf ColumnName = "cdCodigo" Then
            Call subConsultacdCodigo()
        End If

    End Sub

    ''' <summary>
    ''' Builds a tooltip only for the dsDescricao column of type 1 rows. It looks up the account
    ''' level in the plan as of today. Pointing the cursor at Row moves it, so SaveIndex and
    ''' LoadIndex put it back for the code that was using it.
    ''' </summary>
    Private Sub glfDataView_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfDataView.FetchToolTip

        glfDataView.Dados.SaveIndex()

        glfDataView.Dados.Index = Row

        Dim qrySql As New clsContainer

        If ColumnName = "dsDescricao" Then
            If glfDataView.Dados.FieldByName("idTipo").AsInteger = 1 Then
                Call sugCarregaCamposPlano("cdNivelContabil", Today, "PC.CdContaContabil = " & glfDataView.Dados.FieldByName("cdCodigo").AsInteger, qrySql, False, False, False)

                If Not qrySql.EOF Then
                    Value = "Nível Contábil: " & qrySql.FieldByName("cdNivelContabil").AsString
                End If
            End If
        End If

        ' Drops the query container once the tooltip text has been built.
        qrySql = Nothing

        glfDataView.Dados.LoadIndex()

    End Sub

    ''' <summary>
    ''' Returns True only when the code is non-zero and the checks for the row's type pass. Every
    ''' Exit Function leaves the default False, which makes CellValidate cancel the edit. A code of
    ''' 0 also returns False.
    ''' </summary>
    Private Function funValidaCodigo(ByVal parValue As Integer) As Boolean

        Dim xCodigo = parValue
        Dim rstRecordset As New clsContainer
        Dim dsDescricao As String = ""

        If Val(xCodigo) <> 0 Then

            ' LocateWhere moves the cursor, so the edited row is remembered here to tell a real
            ' duplicate apart from the row itself.
            Dim LinhaOriginal As Short = glfDataView.Dados.Index

            Select Case glfDataView.Dados.FieldByName("idTipo").Value
                ' Types 1 and 2 accept any non-zero code with no lookup or duplicate check.
                Case 1, 2
                    'Conta contábil, Grupo de Assunto
                Case 3

                    ' A match counts as a duplicate only when it lies on a different row. For
                    ' example, if row 2 is being edited to code 5 and row 0 already holds type 3
                    ' code 5, the locate lands on 0, 0 differs from 2, and the function returns
                    ' False.
                    If glfDataView.Dados.LocateWhere("idTipo = '3' AND cdCodigo = " & funSQLAjustaString(xCodigo), True) And LinhaOriginal <> glfDataView.Dados.Index Then
                        supFMsgBox("Identificador do TCE já foi selecionado para essa Conta Corrente TCE.", vbInformation, 0)
                        Exit Function
                    End If

                    ' FirstOrDefault yields Nothing when the key is absent, and in Visual Basic
                    ' Nothing = "" is True for strings, so an unknown code reaches the not-found
                    ' message.
                    dsDescricao = fugRetornaIdentificadorTCE.Where(Function(w) w.Key = xCodigo).Select(Function(s) s.Value).FirstOrDefault()

                    If dsDescricao = "" Then
                        supSMsgBox("Identificador do TCE não encontrado!", vbInformation)
                        Exit Function
                    Else
                        glfDataView.Dados.FieldByName("dsDescricao").Value = dsDescricao
                    End If
                Case 4
                    If glfDataView.Dados.LocateWhere("idTipo = '4' AND cdCodigo = " & funSQLAjustaString(xCodigo), True) And LinhaOriginal <> glfDataView.Dados.Index Then
                        supFMsgBox("Identificador do MSC já foi selecionado para essa Conta Corrente.", vbInformation, 0)
                        Exit Function
                    End If

                    ' An empty result from the MSC lookup means the code does not exist.
                    dsDescricao = fugRetornaIdentificadorMSC(xCodigo)

                    If dsDescricao = "" Then
                        supSMsgBox("Identificador do MSC não encontrado!", vbInformation)
                        Exit Function
                    Else
                        glfDataView.Dados.FieldByName("dsDescricao").Value = dsDescricao
                    End If

                Case Else
                    supSMsgBox("Tipo inválido", vbExclamation)
                    Exit Function
            End Select

            ' Repaints the grid when a LocateWhere left the cursor on another row; the caller's
            ' LoadIndex restores the position afterwards.
            If glfDataView.Dados.Index <> LinhaOriginal Then
                glfDataView.Atualiza()
            End If

            funValidaCodigo = True

        End If

    End Function

    ''' <summary>
    ''' Points the cursor at the edited row before reading or writing its fields. Changes to idTipo
    ''' are handled here, and changes to cdCodigo are passed to funValidaCodigo.
    ''' </summary>
    Private Sub glfDataView_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfDataView.ValidateCell

        glfDataView.Dados.SaveIndex()

        glfDataView.Dados.Index = Row

        If ColumnName = "idTipo" Then
            ' Value arrives as a string and is converted for comparison with the integer cases.
            ' Only 0, 3 and 4 are accepted here; 0 clears the type text.
            Select Case Value
                Case 0
                    glfDataView.Dados.FieldByName("dsTipo").AsString = ""
                Case 3
                    glfDataView.Dados.FieldByName("dsTipo").AsString = "Identificador do TCE"
                Case 4
                    glfDataView.Dados.FieldByName("dsTipo").AsString = "Identificador do MSC"
                Case Else
                    supSMsgBox("Tipo não encontrado!", vbInformation)
                    Cancel = True
                    Exit Sub
            End Select

            If Value < 5 Then
                ' Clears the code and description when the type actually changes, so a code from
                ' the old type is not kept. For example, a row with type 3 and code 7 changed to
                ' type 4 ends with code 0 and a blank description.
                If Value <> glfDataView.Dados.FieldByName("idTipo").AsInteger Then
                    glfDataView.Dados.FieldByName("cdCodigo").AsInteger = 0
                    glfDataView.Dados.FieldByName("dsDescricao").AsString = ""
                End If

                ' Repaints only the edited row to show the new type text and the cleared fields.
                glfDataView.AtualizaLinha(glfDataView.Dados.Index)
            Else
                supSMsgBox("Tipo não encontrado!", vbInformation)
                Cancel = True
            End If

        ElseIf ColumnName = "cdCodigo" Then
            ' Cancels the cell edit whenever the code fails validation.
            Cancel = Not funValidaCodigo(Value)
        End If

        glfDataView.Dados.LoadIndex()

    End Sub

    ''' <summary>
    ''' Returns True without checking anything; required rows are checked in ValidarDados.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        IContainerObjeto_ValidarDadosObrigatorio = True
    End Function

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

    ''' <summary>
    ''' Parent record. CarregaRegistro reads its dtAlteracao and ValidarDados reads its idTipo
    ''' without a Nothing check, so it must be assigned before those calls.
    ''' </summary>
    Public Property MasterObjeto() As clsObjBancoDados
        Get
            MasterObjeto = glfMasterObjeto
        End Get
        Set(ByVal Value As clsObjBancoDados)
            glfMasterObjeto = Value
        End Set
    End Property

    Public Property MasterCampos() As String
        Get
            MasterCampos = glfMasterCampos
        End Get
        Set(ByVal Value As String)
            glfMasterCampos = Value
        End Set
    End Property

    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            NoLock = glfNoLock
        End Get
        Set(ByVal Value As Boolean)
            glfNoLock = Value
        End Set
    End Property

    ''' <summary>
    ''' Binds the service to the table and declares the four key columns. dsDescricao is not a
    ''' column of the table; CarregaRegistro gets it from the joined subquery b, so it is added to
    ''' the container by hand.
    ''' </summary>
    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar

        glfServicosDB.Inicializar(kTabela, parDataBase, CType(512, TipoParametro))
        glfServicosDB.CamposChave = "cdContaCorrenteTCE,dtAlteracao,idTipo,cdCodigo"

        glfDados.AddField("dsDescricao", SULibrary.enuContainerDataType.conString)
        glfDados.FieldByName("dsDescricao").MemoryField = True

        glfDataView.AdicionaColuna("cdContaCorrenteTCE", enuGridColumnType.uniGridNumero, "Conta")
        glfDataView.AdicionaColuna("dtAlteracao", enuGridColumnType.uniGridData, "Alteração")
        glfDataView.AdicionaColuna("idTipo", enuGridColumnType.uniGridNumero, "Tipo")
        glfDataView.AdicionaColuna("dsTipo", enuGridColumnType.uniGridTexto, "Descrição")
        glfDataView.AdicionaColuna("cdCodigo", enuGridColumnType.uniGridTexto, "Código")
        glfDataView.AdicionaColuna("dsDescricao", enuGridColumnType.uniGridTexto, "Descrição")
        ' dtAtual is hidden but loaded, so ValidarDados can stamp the current date on every row.
        glfDataView.AdicionaColuna("dtAtual", enuGridColumnType.uniGridTexto, "dtAtual")

        glfDataView.ColunaPorNome("cdContaCorrenteTCE").Visivel = False
        glfDataView.ColunaPorNome("dtAlteracao").Visivel = False
        glfDataView.ColunaPorNome("dtAtual").Visivel = False

        glfDataView.ColunaPorNome("idTipo").Tamanho = 10
        glfDataView.ColunaPorNome("idTipo").Editavel = True
        glfDataView.ColunaPorNome("idTipo").ExibirBotaoConsulta = True
        glfDataView.ColunaPorNome("dsTipo").Tamanho = 25
        glfDataView.ColunaPorNome("cdCodigo").Editavel = True
        glfDataView.ColunaPorNome("cdCodigo").Tamanho = 15
        glfDataView.ColunaPorNome("cdCodigo").ExibirBotaoConsulta = True
        glfDataView.ColunaPorNome("dsDescricao").Tamanho = 50
        glfDataView.ColunaPorNome("dsDescricao").Editavel = False
        glfDataView.ColunaPorNome("dsDescricao").Visivel = True

        ' Removes an empty trailing row when the user leaves the grid.
        glfDataView.ExcluirLinhaVaziaAoSair = True

    End Sub

    ''' <summary>
    ''' Offers the two selectable types (3 and 4) as a literal two-row query. subConsultaPadrao
    ''' reads its settings from the shared globals, so every global must be assigned before the
    ''' call.
    ''' </summary>
    Private Sub subConsultaidTipo()

        Dim strSql As String

        strSql = ""
        strSql = strSql & " SELECT 3 idTipo, 'Identificador do TCE' dsTipo"
        strSql = strSql & " UNION "
        strSql = strSql & " SELECT 4 idTipo, 'Identificador do MSC' dsTipo"

        glbConnect = glbDataBasePAODBC.Connect

        glbCampo = "idTipo dsTipo"
        glbRetorno = "idTipo"
        glbTituloConsulta = "Tipo"
        glbSQL = strSql
        glbNomeColunas = "[Código] [Descrição]"
        ' Widths follow the column order given in glbNomeColunas.
        glbTamanhoColunas = "7 35"

        Call subConsultaPadrao(strSql)

        ' On a selection, writes the numeric type into the active cell, resets glbItemSelect so a
        ' later search does not reuse it, and sends TAB to move focus out of the cell.
        If glbItemSelect <> "" Then
            glfDataView.PreencheCelulaAtiva(Val(glbItemSelect))
            glbItemSelect = VB6VariantMethods.Null6

            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Chooses the search from the current row's type. Only a positive code is written into the
    ''' cell, and rows of any type other than 3 or 4 get the invalid-type message.
    ''' </summary>
    Private Sub subConsultacdCodigo()

        Dim mCodigo As String = ""

        Select Case glfDataView.Dados.FieldByName("idTipo").Value
            Case 3 'Identificador do TCE 
                mCodigo = fugConsultaIdentificadorTCE()

                If Val(mCodigo) > 0 Then
                    glfDataView.PreencheCelulaAtiva(mCodigo)
                    glbItemSelect = VB6VariantMethods.Null6
                    SendKeys("{TAB}", False)
                End If
            Case 4 'Identificador do MSC
                mCodigo = fugConsultaIdentificadorMSC()

                If Val(mCodigo) > 0 Then
                    glfDataView.PreencheCelulaAtiva(mCodigo)
                    glbItemSelect = VB6VariantMethods.Null6
                    SendKeys("{TAB}", False)
                End If
            Case Else
                supSMsgBox("Tipo inválido", vbExclamation)
        End Select

    End Sub

    ''' <summary>
    ''' Returns focus to the linked control stored under the given name, but only when such a
    ''' control is found.
    ''' </summary>
    Private Sub subSetaFocoVinculado(ByVal parNomeCampo As String)

        Dim objGrid = CType(glfObjetosVinculados.Objeto(parNomeCampo), SUControls.SUGrid)

        If objGrid IsNot Nothing Then
            Call subVoltaCampo(objGrid)
        End If

    End Sub

    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao

        IContainerObjeto_ValidarDadosExclusao = True

    End Function

    ''' <summary>
    ''' Runs the checks in this order: repeated codes, an empty detail list, and the rule that a
    ''' type 2 master allows only type 4 rows. Each failed check exits with the default False and
    ''' switches the linked tab to its second page. When all checks pass, every row is stamped
    ''' before returning True.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
        Dim mResposta As Integer

        ' A False result from the helper is treated as a repeated cdCodigo within glfDados.
        If Not fugVerificaItemRepetidoContainer(glfDados, "cdCodigo", mResposta) Then
            parCancelarGravacao = True
            parMsgRetorno = "A mesma conta contábil foi informada mais de uma vez na aba de Contas Contábeis."

            If glfAba IsNot Nothing Then
                glfAba.Tab = 1
            End If

            Exit Function
        ElseIf glfDados.Count = 0 Or (glfDados.Count = 1 And glfDados.FieldByName("cdCodigo").AsInteger = 0) Then
            parCancelarGravacao = True
            parMsgRetorno = "O preenchimento da aba Contas Contábeis é obrigatório."

            If glfAba IsNot Nothing Then
                glfAba.Tab = 1
            End If

            Exit Function
        ElseIf glfMasterObjeto.Dados.FieldByName("idTipo").AsInteger = 2 Then ' MSC
            ' Fails as soon as any row has a type other than 4.
            If glfDados.LocateWhere("idTipo <> 4", True) Then
                parMsgRetorno = "O Tipo deve ser 4-Identificador do MSC."

                If glfAba IsNot Nothing Then
                    glfAba.Tab = 1
                End If

                Exit Function
            End If
        End If

        glfDados.SaveIndex()
        ' Starts from the first row so that every row, not just those after the cursor, gets the
        ' current date in dtAtual.
        glfDados.MoveFirst()

        While Not glfDados.EOF

            glfDados.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
            glfDados.MoveNext()

        End While

        Return True

    End Function

    ''' <summary>
    ''' Copies the grid rows into the database container and overwrites their master key fields. It
    ''' then deletes the stored rows that match the master's keys. A delete error is shown to the
    ''' user, but True is still returned, so saving continues.
    ''' </summary>
    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar

        If Not glfMasterObjeto Is Nothing Then
            glfServicosDB.Data.LoadFromContainer(glfDataView.Dados, "", False)
            Call subAtualizaCamposChave()
        End If

        Dim strErro As String = ""

        ' An empty filter makes Exclui build its WHERE clause only from the master fields.
        Call IContainerObjeto_Exclui("", strErro)

        If strErro <> "" Then
            Call supSMsgBox(strErro, vbInformation)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Walks from the current cursor position to EOF and copies each field named in MasterCampos
    ''' from the master into every row, then rewinds. It relies on the cursor starting at the first
    ''' row, otherwise earlier rows keep their old keys. For example, with MasterCampos set to
    ''' "cdContaCorrenteTCE,dtAlteracao", both master values are written into each row.
    ''' </summary>
    Public Sub subAtualizaCamposChave()

        Dim listaCampos() As String = Split(glfMasterCampos, ",")

        With glfServicosDB

            While Not .Data.EOF

                For i As Short = 0 To UBound(listaCampos)
                    .Data.FieldByName(listaCampos(i)).Value = glfMasterObjeto.Dados.FieldByName(listaCampos(i)).Value
                Next

                .Data.MoveNext()
            End While

            .Data.MoveFirst()

        End With

    End Sub

    Private Function IContainerObjeto_DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar

        Return True

    End Function

    ''' <summary>
    ''' Loads the rows matching parWhere, left-joined to a derived table with one branch per type.
    ''' The branches cover accounting accounts (type 1), subject groups (type 2), and literal
    ''' SELECTs for TCE (type 3) and MSC (type 4) identifiers. It returns True only when the query
    ''' runs and yields at least one row.
    ''' </summary>
    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        Dim strsql As String = ""

        Dim strMemoSql2 As String = ""
        Dim strMemoSql3 As String = ""

        Dim mResultado As Boolean

        Dim mRetorno As Boolean = False

        If glfNoLock = True Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        'identificadosres do TCE
        Dim listaIdentificadorTCE = fugRetornaIdentificadorTCE()

        ' Turns each TCE key and description pair into a literal type 3 row. The description is
        ' escaped with funSQLAjustaString, while the numeric key is inserted as it is.
        listaIdentificadorTCE.ToList().ForEach(Sub(f)
                                                   If Trim(strMemoSql3) <> "" Then
                                                       strMemoSql3 = strMemoSql3 & " UNION "
                                                   End If
                                                   strMemoSql3 = strMemoSql3 & " SELECT 3 idTipo, " &
                                                      "'Identificador do TCE'" &
                                                      " dsTipo, " &
                                                      f.Key &
                                                      " cdCodigo, " &
                                                      funSQLAjustaString(f.Value) &
                                                      " dsDescricao"
                                               End Sub)

        'identificador MSC
        strMemoSql2 = ""

        ' Probes MSC codes one by one from 101 and stops at the first empty description, so only a
        ' contiguous run is loaded. For example, if 101 and 102 have descriptions but 103 does
        ' not, a description for 104 is never joined.
        Dim mCodigoMSC As Short = 101

        Dim mDsIdentificadorMSC As String = fugRetornaIdentificadorMSC(mCodigoMSC)

        While mDsIdentificadorMSC <> ""
            If Trim(strMemoSql2) <> "" Then
                strMemoSql2 = strMemoSql2 & " UNION "
            End If

            strMemoSql2 = strMemoSql2 &
                " SELECT 4 idTipo, " &
                "'Identificador do MSC'" &
                " dsTipo, " &
                mCodigoMSC &
                " cdCodigo, " &
                funSQLAjustaString(mDsIdentificadorMSC) &
                " dsDescricao"

            mCodigoMSC = mCodigoMSC + 1
            mDsIdentificadorMSC = fugRetornaIdentificadorMSC(mCodigoMSC)
        End While

        strsql = "select a.cdContaCorrenteTCE, a.dtAlteracao, a.idTipo, a.cdCodigo, b.dsDescricao, b.dsTipo "
        strsql = strsql & "    from PPACC_TCE_Contas a "
        ' In a UNION the column names come from the first SELECT, so every branch's code is
        ' exposed as CdContaContabil. That is why the join condition at the end matches a.cdCodigo
        ' against b.CdContaContabil.
        strsql = strsql & "    left join (select 1 AS idTipo, 'Conta contábil' dsTipo, PC.cdcontacontabil, PC.cdNivelContabil + ' - (' + PCO.idTipoConta + ') - ' + PCO.dsconta AS dsDescricao from PPAPlanoContaOcorrencia PCO, "
        strsql = strsql & "               PPAPlanoConta PC WHERE PCO.cdContaContabil = PC.cdContaContabil AND         "
        strsql = strsql & "               PCO.dtAlteracao = (SELECT MAX(dtAlteracao)                                "
        strsql = strsql & "               FROM PPAPlanoContaOcorrencia PPAOC                                "
        strsql = strsql & "               WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil                                 "
        ' Takes each account's latest occurrence dated on or before the master's dtAlteracao.
        strsql = strsql & "               And PPAOC.dtAlteracao <= " & funSQLAjustaData(glfMasterObjeto.Dados.FieldByName("dtAlteracao").AsDate) & " ) "
        strsql = strsql & "              Union"
        strsql = strsql & "              SELECT 2 AS idTipo , 'Grupo de assunto' dsTipo, idGrupoAssunto as cdCodigo, dsGrupoAssunto as dsDescricao"
        strsql = strsql & "              FROM PPAGrupoAssunto GA"
        strsql = strsql & "              JOIN PPATipoGrupoAssunto TGA ON (GA.idTipoGrupoAssunto = TGA.idTipoGrupoAssunto)"

        If strMemoSql3 <> "" Then
            strsql = strsql & " UNION " & strMemoSql3
        End If

        If strMemoSql2 <> "" Then
            strsql = strsql & " UNION " & strMemoSql2
        End If

        strsql = strsql & "              ) b on b.idTipo = a.idTipo AND b.CdContaContabil  = a.cdCodigo "


        ' parWhere is appended as it is and must be non-empty, or the statement ends with a bare
        ' WHERE.
        strsql = strsql & " where " & parWhere

        Using rstDados As New RecordSetFinanceira()

            rstDados.setSQL(strsql, CType(6, enuBancoFinanceira))
            If rstDados.Exec() Then

                mResultado = rstDados.RecordCount > 0

                ' The grid is cleared only after a successful run, so a failed query leaves the
                ' previous rows in place.
                glfDataView.Dados.DeleteAll()

                glfDataView.Dados.LoadFromRecordset(rstDados.snapShot, False)

                ' The repaint is skipped when no grid control is attached to the view.
                If Not glfDataView.Grid Is Nothing Then
                    glfDataView.Atualiza()
                End If

                mRetorno = mResultado

            End If

        End Using

        IContainerObjeto_CarregaRegistro = mRetorno

    End Function

    ''' <summary>
    ''' Empties the grid rows and repaints; the function's return value is never assigned.
    ''' </summary>
    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa

        glfDataView.Dados.DeleteAll()

        glfDataView.Atualiza()

    End Function

    ''' <summary>
    ''' Appends one equality per field in MasterCampos, joined with "and" after any filter the
    ''' caller passed. Each value is quoted as text, so cdContaCorrenteTCE 12 becomes
    ''' cdContaCorrenteTCE = '12'. Without a master, parWhere is passed on unchanged.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui

        If Not glfMasterObjeto Is Nothing Then

            Dim listaCampos() As String = Split(glfMasterCampos, ",")

            For i As Short = 0 To UBound(listaCampos)

                If parWhere <> "" Then
                    parWhere = parWhere & " and "
                End If

                parWhere = parWhere & glfMasterObjeto.Dados.FieldByName(listaCampos(i)).Name &
                            " = '" &
                            glfMasterObjeto.Dados.FieldByName(listaCampos(i)).Value &
                            "'"
            Next

        End If

        Return (funExcluiRegistros(parWhere, kTabela))

    End Function

    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir

        IContainerObjeto_AntesExcluir = True

    End Function

    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir

        IContainerObjeto_DepoisExcluir = True

    End Function

    ''' <summary>
    ''' Empty body, so it returns the default False.
    ''' </summary>
    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function

    ''' <summary>
    ''' Releases the service, view and linked-object references; the object cannot be used after
    ''' this.
    ''' </summary>
    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar

        glfServicosDB = Nothing
        glfDataView = Nothing
        glfObjetosVinculados = Nothing

    End Sub

    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus

        Return True

    End Function

    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

        ' This tab is the one ValidarDados switches to its second page when a check fails.
        glfAba = glfObjetosVinculados.Objeto("AbaDetalhes")

    End Sub

    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

    End Function

    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento


    End Function

    ''' <summary>
    ''' Runs the setup step so glfDados is assigned right after construction.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        Class_Initialize_VB6()

    End Sub

End Class
