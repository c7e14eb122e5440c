' Manages the levels of the expense nature code mask (table PPANaturezaDespesaNivel) and rewrites
' existing nature codes to match them. Inicializar binds the database service and configures a
' grid view whose cell validators and after-insert hook point back at this object. CarregaRegistro
' loads the rows into the service container and copies them into the grid view. Edits to size or
' type rebuild mascaraNivel as a run of '9' characters, and ValidarDados requires a description
' and size on every row. After a save, DepoisGravar either appends zeros to every nature code of
' the vigencia for each new level, or truncates the codes to the mask length. Both rewrites run
' inside one transaction with a progress window.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Public Class clsNaturezaDespesaNivel
    Implements IContainerObjeto

    ''' <summary>
    ''' glfDados aliases the service data. glfDataView holds a separate copy for the grid, so
    ''' ValidarDados checks glfDados while DepoisGravar and the cell validators work on the grid
    ''' copy.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    Private glfServicosDB As New clsContainerDB
    Private glfDataView As New SULibrary.clsGridData
    Private glfObjetosVinculados As New clsObjetosVinculados
    ''' <summary>
    ''' Set in the constructor to the negation of the client-license check.
    ''' </summary>
    Private glfModoAdministrador As Boolean
    Private glfNoLock As Boolean = False

    Private Function funAjustaTamanhoNivelCadastroNaturezaDespesa() As Boolean
        Dim lfstrSQL As String
        Dim lfRecordSet As New RecordSetFinanceira
        Dim lfiTamanhoMascara As Short
        Dim lfContainerNaturezaND As New SULibrary.clsContainer
        Dim lfObjBD As New clsObjBancoDados
        Dim lfObjND As New clsNaturezaDespesa
        Dim lfProgresso As SULibrary.clsProgresso
        Dim lfiRegsTotal As Short
        Dim lfMensagemDadosInvalidos As String

        On Error GoTo LabelErro

        lfstrSQL = "         SELECT LEN(MAX(mascaraAteNivel)) AS nrTamanhoMascara "
        lfstrSQL = lfstrSQL & "  FROM PPANaturezaDespesaNivel "
        lfstrSQL = lfstrSQL & " WHERE idNaturezaDespesaVigencia = " & glfServicosDB.Data.FieldByName("idNaturezaDespesaVigencia").AsInteger
        lfRecordSet.setSQL(lfstrSQL, enuBancoFinanceira.SOFIN_CP)
        ' A failed query returns False before any transaction is opened.
        If lfRecordSet.Exec = False Then
            Exit Function
        End If

        If lfRecordSet.snapShot.EOF = False Then
            lfiTamanhoMascara = lfRecordSet.Fields("nrTamanhoMascara")
        End If

        lfRecordSet = Nothing

        ' With no level rows, or a zero length, no code is touched and the function still reports
        ' success.
        If lfiTamanhoMascara > 0 Then
            lfstrSQL = "   SELECT * "
            lfstrSQL = lfstrSQL & "  from PPANaturezaDespesa ND "
            lfstrSQL = lfstrSQL & " INNER JOIN PPANaturezaDespesaOcorrencia NDO "
            lfstrSQL = lfstrSQL & " ON ND.idnaturezaDespesa = NDO.idNaturezaDespesa"
            lfstrSQL = lfstrSQL & " where idNaturezaDespesaVigencia = " & glfServicosDB.Data.FieldByName("idNaturezaDespesaVigencia").AsInteger
            ' If loading fails, control jumps past the transaction and the function returns False.
            If Not lfContainerNaturezaND.LoadFromSQL(lfstrSQL, glbDataBasePAODBC, 0, False) Then GoTo LabelSaida
            sugBeginTrans()
            lfProgresso = New SULibrary.clsProgresso
            lfProgresso.TipoImagem = SULibrary.enuImagemProgresso.Lampulheta48
            lfiRegsTotal = lfContainerNaturezaND.Count
            lfProgresso.ValorMaximo = 100
            lfProgresso.Titulo = "Aguarde"
            lfProgresso.BarraProgressoVisivel = True
            lfProgresso.BotaoCancela = False
            lfProgresso.Mensagem(1) = "Ajustando Naturezas da Despesa"
            lfProgresso.Valor = 0
            lfProgresso.MostraJanela()
            Do While Not lfContainerNaturezaND.EOF
                ' The percentage is Index × 100 ÷ total; for example, row 3 of 12 gives 25.
                ' DoEvents lets the progress window repaint during the loop.
                lfProgresso.Valor = (lfContainerNaturezaND.Index * 100) / lfiRegsTotal
                VBLibrary.VB6Methods.DoEvents6()
                ' The database object is bound to lfObjND only once, on the first row, and then
                ' reused for every following row.
                If lfContainerNaturezaND.Index = 1 Then
                    lfObjBD.Inicializar(lfObjND, enuBancoFinanceira.SOFIN_CP)
                End If
                ' Each joined row fills both the nature record and its occurrence record, so Grava
                ' saves both with the new code.
                lfObjBD.Dados.LoadRecordFromContainer(lfContainerNaturezaND)
                lfObjND.OcorrenciaObjBD.Dados.LoadRecordFromContainer(lfContainerNaturezaND)
                lfObjBD.Dados.FieldByName("cdNaturezaDespesa").AsString = Left(lfContainerNaturezaND.FieldByName("cdNaturezaDespesa").AsString, lfiTamanhoMascara)
                lfMensagemDadosInvalidos = ""
                ' Any failed save, with or without a message, goes to LabelErro, which rolls back
                ' the whole batch.
                If Not lfObjBD.Grava(False, lfMensagemDadosInvalidos) Then
                    If lfMensagemDadosInvalidos = "" Then
                        GoTo LabelErro
                    Else
                        supSMsgBox(lfMensagemDadosInvalidos, vbExclamation)
                        GoTo LabelErro
                    End If
                End If
                ' Clears the working record of both buffers and inserts an empty one, so the next
                ' row is loaded into a fresh single record.
                lfObjBD.Dados.Delete()
                lfObjND.OcorrenciaObjBD.Dados.Delete()
                lfObjBD.Dados.Insert()
                lfObjND.OcorrenciaObjBD.Dados.Insert()
                lfContainerNaturezaND.MoveNext()
            Loop
            ' The commit happens only after every row has saved, so the codes change all together
            ' or not at all.
            sugCommitTrans()
            lfProgresso.EscondeJanela()
            lfProgresso = Nothing
        End If

        funAjustaTamanhoNivelCadastroNaturezaDespesa = True
        GoTo LabelSaida

' Reached through On Error or a failed save; the rollback runs only if a transaction is open.
LabelErro:
        If glbInTransacao Then
            sugRollback()
        End If
        lfProgresso.EscondeJanela()
        lfProgresso = Nothing
LabelSaida:
        lfContainerNaturezaND = Nothing
        lfObjBD = Nothing
        lfObjND = Nothing

    End Function

    ''' <summary>
    ''' Returns the highest nrNivel by sorting the container and reading its last row, and returns 0
    ''' when the container is empty. It leaves the container sorted and positioned on the last row.
    ''' Errors are shown to the user and the function returns 0.
    ''' </summary>
    Public Function funNrMaiorNivel() As Short
        Try
            If glfServicosDB.Data.Count = 0 Then Exit Function
            With glfServicosDB.Data
                .OrderBy(modTabelas.PPANaturezaDespesaNivel.NrNivel)
                .MoveLast()
                funNrMaiorNivel = .FieldByName(modTabelas.PPANaturezaDespesaNivel.NrNivel).AsInteger
            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try
    End Function

    Private Sub Class_Initialize_VB6()
        glfDados = glfServicosDB.Data
        glfModoAdministrador = Not fugLicencaUsoCliente()
    End Sub

    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        IContainerObjeto_ValidarDadosObrigatorio = True
    End Function

    Private ReadOnly Property IContainerObjeto_DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get
            IContainerObjeto_DataView = glfDataView
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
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

    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(ByVal value As Boolean)
            glfNoLock = value
        End Set
    End Property

    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        glfServicosDB.Inicializar("PPANaturezaDespesaNivel", parDataBase, SULibrary.TipoParametro.ComPermissao)
        glfServicosDB.CamposChave = "idNaturezaDespesaNivel"
        glfServicosDB.GeraId = True

        ' Grid columns are built from the container's fields; nrNivel is numbered automatically
        ' and cannot be edited.
        glfDataView.CarregaColunasContainer(glfServicosDB.Data)
        glfDataView.ColunaPorNome("nrNivel").Titulo = "Nível"
        glfDataView.ColunaPorNome("nrNivel").Mascara = "##"
        glfDataView.ColunaPorNome("nrNivel").AutoIncrement = True
        glfDataView.ColunaPorNome("nrNivel").Editavel = False
        glfDataView.ColunaPorNome("nrNivel").AlinhamentoTitulo = SUControls.SUGridAlignment.gdaCenter

        'DsNivel
        glfDataView.ColunaPorNome("dsNivel").Titulo = "Descrição"
        glfDataView.ColunaPorNome("dsNivel").Tamanho = 60
        glfDataView.ColunaPorNome("dsNivel").Mascara = ""
        glfDataView.ColunaPorNome("dsNivel").Editavel = True
        glfDataView.ColunaPorNome("dsNivel").ClearItensCombo()
        glfDataView.ColunaPorNome("dsNivel").Obrigatorio = True
        ' Pointing subValidateCell at this object ties the column to the public subValidateCell
        ' methods below that carry the column's name.
        glfDataView.ColunaPorNome("dsNivel").subValidateCell = Me
        glfDataView.ColunaPorNome("dsNivel").AlinhamentoTitulo = SUControls.SUGridAlignment.gdaLeft

        With glfDataView.ColunaPorNome("tamanhoMascara")
            .SaiVazio = False
            .SaiZerado = False
        End With
        glfDataView.ColunaPorNome("tipoMascara").ColumnType = SULibrary.enuGridColumnType.ColumnType_ComboBox
        glfDataView.ColunaPorNome("tipoMascara").Titulo = "Tipo da Máscara"
        glfDataView.ColunaPorNome("tipoMascara").Tamanho = 15
        ' Numeric ("1") is the only mask type offered.
        glfDataView.ColunaPorNome("tipoMascara").AddItemCombo("1", "Numérico")

        glfDataView.ColunaPorNome("tipoMascara").Editavel = True
        glfDataView.ColunaPorNome("tipoMascara").subValidateCell = Me
        glfDataView.ColunaPorNome("tipoMascara").AlinhamentoTitulo = SUControls.SUGridAlignment.gdaLeft
        glfDataView.ColunaPorNome("tipoMascara").AlinhamentoConteudo = SUControls.SUGridAlignment.gdaLeft
        glfDataView.ColunaPorNome("tamanhoMascara").Titulo = "Tamanho"
        glfDataView.ColunaPorNome("tamanhoMascara").Mascara = "##"
        glfDataView.ColunaPorNome("tamanhoMascara").Editavel = True
        glfDataView.ColunaPorNome("tamanhoMascara").subValidateCell = Me
        glfDataView.ColunaPorNome("tamanhoMascara").Obrigatorio = True
        With glfDataView.ColunaPorNome("tamanhoMascara")
            .SaiVazio = False
            .SaiZerado = False
        End With
        glfDataView.ColunaPorNome("tamanhoMascara").AlinhamentoTitulo = SUControls.SUGridAlignment.gdaCenter

        glfDataView.ColunaPorNome("mascaraNivel").Titulo = "Máscara do Nível"
        glfDataView.ColunaPorNome("mascaraNivel").Visivel = True
        glfDataView.ColunaPorNome("mascaraNivel").Editavel = False

        ' Hidden from the grid, but its values determine the truncation length used in
        ' funAjustaTamanhoNivelCadastroNaturezaDespesa.
        glfDataView.ColunaPorNome("mascaraAteNivel").Visivel = False

        glfDataView.ColunaPorNome("mascaraNivel").AlinhamentoTitulo = SUControls.SUGridAlignment.gdaCenter
        glfDataView.ColunaPorNome("mascaraNivel").AlinhamentoConteudo = SUControls.SUGridAlignment.gdaCenter

        glfDataView.ColunaPorNome("idNaturezaDespesaNivel").Visivel = False
        glfDataView.ColunaPorNome("idNaturezaDespesaVigencia").Visivel = False
        glfDataView.ColunaPorNome("ehMascaraLegal").Visivel = False
        ' New grid rows are passed to trgCfgNaturezaDespesaNivelsubDepoisInserir, which gives
        ' ehMascaraLegal a default value.
        glfDataView.subDepoisInserir = Me
    End Sub

    ''' <summary>
    ''' On legal levels (ehMascaraLegal = 'S') the description may not change. It returns True when
    ''' the value is unchanged or the level is not legal; otherwise it shows a message and returns
    ''' False.
    ''' </summary>
    Public Function subValidateCelldsNivel(ByVal parValue As String) As Boolean
        If glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "S" Then
            If glfDataView.Dados.FieldByName("dsNivel").AsString <> parValue Then
                supSMsgBox("Não é permitido alterar a descrição do nível para níveis legais!", vbInformation)
            Else
                Return True
            End If
        Else
            Return True
        End If

        Return False

    End Function

    Public Function subValidateCelltamanhoMascara(ByVal parValue As String) As Boolean
        ' Accepts sizes from 1 to 10 only. CShort raises an error for text that is not numeric.
        If CShort(parValue) <= 0 Or CShort(parValue) > 10 Then
            supSMsgBox("Informe um valor entre 1 e 10 para o tamanho!", vbInformation)

        ElseIf glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "S" AndAlso glfDataView.Dados.FieldByName("TamanhoMascara").AsInteger <> CShort(parValue) Then
            supSMsgBox("Não é permitido alterar o tamanho do nível para níveis legais!", vbInformation)
        Else
            ' The size is stored before funMontaMascaraNivel reads it, so the mask reflects the
            ' new value; for example, 3 gives "999".
            glfDataView.Dados.FieldByName("TamanhoMascara").AsInteger = CShort(parValue)
            glfDataView.Dados.FieldByName("mascaraNivel").AsString = funMontaMascaraNivel()

            Return True
        End If

        Return False
    End Function

    Public Function subValidateCelltipoMascara(ByVal parValue As String) As Boolean
        ' The type is stored and the mask rebuilt, but the mask depends only on the size, so its
        ' text does not change here.
        glfDataView.Dados.FieldByName("tipoMascara").AsInteger = CShort(parValue)
        glfDataView.Dados.FieldByName("mascaraNivel").AsString = funMontaMascaraNivel()
        Return True
    End Function

    Private Sub subSetaFocoVinculado(ByVal parNomeCampo As String)
        Dim lfGridVinculado As SUControls.SUGrid

        ' Focus moves only when a grid has been registered under this field name among the linked
        ' objects.
        lfGridVinculado = glfObjetosVinculados.Objeto(parNomeCampo)
        If Not lfGridVinculado Is Nothing Then
            subVoltaCampo(lfGridVinculado)
        End If
    End Sub

    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Return True
    End Function

    Private Function IContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        IContainerObjeto_ValidarDados = False


        ' Walks every row and stops at the first missing description or zero size, returning False
        ' with a message that includes the row's Index.
        glfDados.MoveFirst()

        Do While Not glfDados.EOF
            If Trim(glfDados.FieldByName("dsNivel").AsString) = "" Then
                subSetaFocoVinculado("dsNivel")
                parMsgRetorno = "Informe uma descrição para o nível na linha " & glfDados.Index & "!"
                Exit Function
            End If

            If glfDados.FieldByName("tamanhomascara").AsInteger = 0 Then
                subSetaFocoVinculado("tamanhomascara")
                parMsgRetorno = "Informe um tamanho para a máscara na linha " & glfDados.Index & "!"
                Exit Function
            End If

            glfDados.MoveNext()
        Loop

        IContainerObjeto_ValidarDados = True

    End Function

    ''' <summary>
    ''' Appends "." plus one '0' for each '9' in the new level mask to every nature code of the
    ''' vigencia; for example, mask "99" turns "3.19" into "3.19.00". The same transaction, progress
    ''' and error handling as the truncation routine apply.
    ''' </summary>
    Private Function funAjustaNivelCadastroNaturezaDespesa(ByVal parNivel As String) As Boolean
        Dim lfstrSQL As String
        ' The mask built by funMontaMascaraNivel is all '9's, so this yields a run of zeros of the
        ' same length.
        Dim lfstrZerosParaEstruturar As String = Replace(parNivel, "9", "0")
        Dim lfContainerNaturezaND As New SULibrary.clsContainer
        Dim lfObjBD As New clsObjBancoDados
        Dim lfObjND As New clsNaturezaDespesa
        Dim lfProgresso As SULibrary.clsProgresso
        Dim lfiRegsTotal As Short
        Dim lfMensagemDadosInvalidos As String

        On Error GoTo LabelErro

        lfstrSQL = "   SELECT * "
        lfstrSQL = lfstrSQL & "  from PPANaturezaDespesa ND "
        lfstrSQL = lfstrSQL & " INNER JOIN PPANaturezaDespesaOcorrencia NDO "
        lfstrSQL = lfstrSQL & " ON ND.idnaturezaDespesa = NDO.idNaturezaDespesa"
        lfstrSQL = lfstrSQL & " where idNaturezaDespesaVigencia = " & glfServicosDB.Data.FieldByName("idNaturezaDespesaVigencia").AsInteger
        If Not lfContainerNaturezaND.LoadFromSQL(lfstrSQL, glbDataBasePAODBC, 0, False) Then GoTo LabelSaida
        sugBeginTrans()
        lfProgresso = New SULibrary.clsProgresso
        lfProgresso.TipoImagem = SULibrary.enuImagemProgresso.Lampulheta48
        lfiRegsTotal = lfContainerNaturezaND.Count
        lfProgresso.ValorMaximo = 100
        lfProgresso.Titulo = "Aguarde"
        lfProgresso.BarraProgressoVisivel = True
        lfProgresso.BotaoCancela = False
        lfProgresso.Mensagem(1) = "Ajustando Naturezas da Despesa"
        lfProgresso.Valor = 0
        lfProgresso.MostraJanela()
        Do While Not lfContainerNaturezaND.EOF
            lfProgresso.Valor = (lfContainerNaturezaND.Index * 100) / lfiRegsTotal
            VBLibrary.VB6Methods.DoEvents6()
            If lfContainerNaturezaND.Index = 1 Then
                lfObjBD.Inicializar(lfObjND, enuBancoFinanceira.SOFIN_CP)
            End If
            lfObjBD.Dados.LoadRecordFromContainer(lfContainerNaturezaND)
            lfObjND.OcorrenciaObjBD.Dados.LoadRecordFromContainer(lfContainerNaturezaND)
            ' The current code is extended in place, so running this for two new levels appends
            ' two segments, in grid order.
            lfObjBD.Dados.FieldByName("cdNaturezaDespesa").AsString = _
                                lfContainerNaturezaND.FieldByName("cdNaturezaDespesa").AsString & "." & lfstrZerosParaEstruturar
            lfMensagemDadosInvalidos = ""
            If Not lfObjBD.Grava(False, lfMensagemDadosInvalidos) Then
                If lfMensagemDadosInvalidos = "" Then
                    GoTo LabelErro
                Else
                    supSMsgBox(lfMensagemDadosInvalidos, vbExclamation)
                    GoTo LabelErro
                End If
            End If
            lfObjBD.Dados.Delete()
            lfObjND.OcorrenciaObjBD.Dados.Delete()
            lfObjBD.Dados.Insert()
            lfObjND.OcorrenciaObjBD.Dados.Insert()
            lfContainerNaturezaND.MoveNext()
        Loop
        sugCommitTrans()
        lfProgresso.EscondeJanela()
        lfProgresso = Nothing

        funAjustaNivelCadastroNaturezaDespesa = True
        GoTo LabelSaida

LabelErro:
        If glbInTransacao Then
            sugRollback()
        End If
        lfProgresso.EscondeJanela()
        lfProgresso = Nothing
LabelSaida:
        lfContainerNaturezaND = Nothing
        lfObjBD = Nothing
        lfObjND = Nothing

    End Function

    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        IContainerObjeto_AntesGravar = True
    End Function

    ''' <summary>
    ''' Grid rows with idNaturezaDespesaVigencia = 0 are treated as new levels, and each one extends
    ''' the codes. Codes are truncated to the mask length only when no new level was found. Any
    ''' failure returns False.
    ''' </summary>
    Private Function IContainerObjeto_DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        Dim lfbIncluiNivel As Boolean

        glfDataView.Dados.MoveFirst()
        Do While Not glfDataView.Dados.EOF
            If glfDataView.Dados.FieldByName("idNaturezaDespesaVigencia").AsInteger = 0 Then
                If funAjustaNivelCadastroNaturezaDespesa(glfDataView.Dados.FieldByName("mascaraNivel").AsString) = False Then
                    Exit Function
                Else
                    lfbIncluiNivel = True
                End If
            End If
            glfDataView.Dados.MoveNext()
        Loop

        If lfbIncluiNivel = False Then
            If funAjustaTamanhoNivelCadastroNaturezaDespesa() = False Then Exit Function
        End If

        IContainerObjeto_DepoisGravar = True
    End Function

    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        ' NoLock switches the load to the select service that uses no lock.
        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        IContainerObjeto_CarregaRegistro = glfServicosDB.Selecionar(parWhere, "")
        ' The grid copy is replaced by the freshly loaded rows, and the grid is refreshed only if
        ' one is attached.
        glfDataView.Dados.DeleteAll()
        glfDataView.Dados.LoadFromContainer(glfDados, "", False)
        If Not glfDataView.Grid Is Nothing Then
            glfDataView.Atualiza()
        End If
    End Function

    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
        ' Clears only the grid copy; the service container keeps its rows.
        glfDataView.Dados.DeleteAll()
        glfDataView.Atualiza()
    End Function

    Private Function IContainerObjeto_Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        IContainerObjeto_Exclui = funExcluiRegistros(parWhere, "PPANATUREZADespesaNIVEL")
    End Function

    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        IContainerObjeto_AntesExcluir = True
    End Function

    Public Sub trgCfgNaturezaDespesaNivelsubDepoisInserir()
        ' New rows get 'N', so the legal-level checks treat them as editable.
        If glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "" Then
            glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "N"
        End If
    End Sub

    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        IContainerObjeto_DepoisExcluir = True
    End Function

    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function

    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
        ' Releases the service, grid view and linked objects, so the object must not be used after
        ' this.
        glfServicosDB = Nothing
        glfDataView = Nothing
        glfObjetosVinculados = Nothing
    End Sub

    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        IContainerObjeto_LostFocus = True
    End Function

    Private Function funMontaMascaraNivel() As String
        Dim lfiTipoMascara As Short

        lfiTipoMascara = glfDataView.Dados.FieldByName("tipoMascara").AsInteger
        ' The mask is tamanhoMascara repetitions of '9'; for example, a size of 4 gives "9999".
        Return VBLibrary.VB6Methods.String6(CShort(glfDataView.Dados.FieldByName("tamanhoMascara").AsInteger), "9")
    End Function

    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

    End Sub

    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

    End Function

    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function

    ''' <summary>
    ''' Runs the initialization so glfDados aliases the service data and the administrator flag is
    ''' set before use.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
