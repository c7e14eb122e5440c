' Builds the read-only events grid, opens the photo data control, releases the screen's recordsets
' on unload and saves the person's address. InicializaGridEventos sets up glfGridEventos over
' tgrSerie, adds five text columns and only then calls MontaGrid. Foto_Inicializa points DataCtl
' at the Foto table and closes the form if the refresh fails. Form_Unload later closes that
' recordset along with the others. GravaDadosEnderecoPessoa checks whether loccdPessoa already has
' an EnderecoPessoa row and issues an INSERT or an UPDATE accordingly.
Imports SULibrary.clsGridData
Imports SULibrary.clsGridColumn
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports GP.Comum
Imports SULibrary
Imports System.Windows.Forms

Partial Public Class clrPessoa
    Inherits SULibrary.SUControlador



    Private Sub InicializaGridEventos()

        glfGridEventos = New clsGridData
        ' The wrapper drives tgrSerie, and every setting below must be made before MontaGrid
        ' builds the grid.
        glfGridEventos.Grid = tgrSerie

        glfGridEventos.PermiteExcluirRegistros = False
        glfGridEventos.PermiteInserirRegistros = False
        glfGridEventos.ExcluirLinhaVaziaAoSair = False
        glfGridEventos.PermiteInserirRegistros = False
        glfGridEventos.Editavel = False

        If supAmbienteDesktop() Then

            ' CObj makes these calls late-bound, resolved at run time, and they run only when
            ' supAmbienteDesktop returns True.
            CObj(tgrSerie).ExitMode = SUControls.SUGridSelectionExitMode.NextRowCurColumn
            CObj(tgrSerie).ExtendLastColumn = True

        End If

        tgrSerie.Editable = False

        Dim clnGrid As clsGridColumn

        '******************************************Coluna Evento *************************************************
        glfGridEventos.AdicionaColuna("dsEvento", enuGridColumnType.egtString, "Evento")
        ' Each column block follows the same pattern: add the column, fetch it back by name, then
        ' set its properties.
        clnGrid = glfGridEventos.ColunaPorNome("dsEvento")
        'Operation Aspects
        clnGrid.Editavel = False
        clnGrid.Obrigatorio = False

        clnGrid.ExibirBotaoConsulta = False
        'Visual Aspects
        clnGrid.Tamanho = 20
        ' Tamanho and Largura are equal in every column: 20, 50, 10, 70 and 100.
        clnGrid.Largura = 20
        clnGrid.Visivel = True
        clnGrid.SaiZerado = True
        clnGrid.SaiVazio = True
        clnGrid.AlinhamentoConteudo = 0
        clnGrid.AlinhamentoTitulo = 0
        '******************************************Coluna Ocorrência *********************************************
        glfGridEventos.AdicionaColuna("dsOcorrencia", enuGridColumnType.egtString, "Ocorrência")
        clnGrid = glfGridEventos.ColunaPorNome("dsOcorrencia")
        'Operation Aspects
        clnGrid.Editavel = False
        'Visual Aspects
        clnGrid.Visivel = True
        clnGrid.Obrigatorio = False
        clnGrid.Tamanho = 50
        clnGrid.Largura = 50

        clnGrid.AlinhamentoConteudo = 0
        clnGrid.AlinhamentoTitulo = 0
        '******************************************Coluna Data ***************************************************
        glfGridEventos.AdicionaColuna("dtEventoOcorrencia", enuGridColumnType.egtString, "Data")
        ' The date column is added as egtString, so dates are shown as text.
        clnGrid = glfGridEventos.ColunaPorNome("dtEventoOcorrencia")
        'Operation Aspects
        clnGrid.Editavel = False
        'Visual Aspects
        clnGrid.Visivel = True
        clnGrid.Obrigatorio = False
        clnGrid.Tamanho = 10
        clnGrid.Largura = 10
        clnGrid.AlinhamentoConteudo = 0
        clnGrid.AlinhamentoTitulo = 0
        '******************************************Coluna Nível **************************************************
        glfGridEventos.AdicionaColuna("dsNivel", enuGridColumnType.egtString, "Nível")
        clnGrid = glfGridEventos.ColunaPorNome("dsNivel")
        'Operation Aspects
        clnGrid.Editavel = False
        'Visual Aspects
        clnGrid.Visivel = True
        clnGrid.Obrigatorio = False
        clnGrid.Tamanho = 70
        clnGrid.Largura = 70
        clnGrid.AlinhamentoConteudo = 0
        clnGrid.AlinhamentoTitulo = 0
        '******************************************Coluna Observação *********************************************
        glfGridEventos.AdicionaColuna("dsObservacao", enuGridColumnType.egtString, "Observação")
        clnGrid = glfGridEventos.ColunaPorNome("dsObservacao")
        'Operation Aspects
        clnGrid.Editavel = False
        'Visual Aspects
        clnGrid.Visivel = True
        clnGrid.Obrigatorio = False
        clnGrid.Tamanho = 100
        clnGrid.Largura = 100
        clnGrid.AlinhamentoConteudo = 0
        clnGrid.AlinhamentoTitulo = 0

        ' Called last, once all five columns are configured.
        glfGridEventos.MontaGrid()

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        ' With errors ignored, each Close is still attempted when an earlier one fails, for
        ' example on a recordset that was never opened.
        On Error Resume Next

        snpPessoa.Close()
        snpEnderecoPessoa.Close()
        snpFuncionario.Close()
        snpEmpresa.Close()
        SnpConsulta.Close()
        snpWk.Close()
        snpNavega.Close()

        'Fecha FOto 
        MostraFoto(0)

        If supAmbienteDesktop() Then
            ' On desktop, the ImagemVulto picture is copied into imgFuncionario after
            ' MostraFoto(0).
            CObj(imgFuncionario).Picture = CObj(ImagemVulto).Picture

        End If

        ' Closes the recordset that Foto_Inicializa opened on DataCtl.
        DataCtl.Recordset.Close()

        objEDUSoftIntegracao = Nothing
        glfClsSocialValida = Nothing
        SelecaoFuncionario.Finalize()

    End Sub

    Private Sub Foto_Inicializa()

        On Error GoTo Trata_Erro

        DataCtl.DatabaseName = glbDataBaseEmpresa.Name

        ' Binds the control to Foto rows with cdPessoa = 0 before any person is loaded.
        DataCtl.RecordSource = "Select * from Foto where cdPessoa = 0"
        If supAmbienteDesktop() Then
            CObj(imgFuncionario).DataField = "Foto"
        End If

        ' If the refresh fails, glbErro is set to -1, the form is closed and the sub exits early.
        If Not gpFunDtcRefresh(DataCtl) Then
            glbErro = -1
            supFechaForm(Me.Form)
            Exit Sub
        End If

        Exit Sub

Trata_Erro:
        ' Any run-time error in this sub ends up here, and Err is passed on with an empty string.
        Call supTrataErro(Err, vbNullString)

    End Sub

    Private Sub GravaDadosEnderecoPessoa()

        Dim locSQL As String

        ' The flag is set to -1 on entry, before any query has run.
        locGravouEnderecoPessoa = -1

        locSQL = "SELECT dsEndereco FROM EnderecoPessoa"
        locSQL = locSQL & " where cdPessoa = " & CStr(loccdPessoa)

        ' If the lookup recordset can't be created, nothing is written.
        If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then

            ' EOF means this person has no address row yet. For example, loccdPessoa = 15 with no
            ' row builds INSERT ... VALUES (15, "street", cep, bairro, tipo).
            If snpWork.EOF Then
                locSQL = "INSERT INTO EnderecoPessoa ("
                locSQL = locSQL & "cdPessoa, "
                locSQL = locSQL & "DsEndereco, "
                locSQL = locSQL & "CdCep, "
                locSQL = locSQL & "CdBairro, "
                locSQL = locSQL & "cdTipoLogradouro) "
                locSQL = locSQL & " VALUES ("
                locSQL = locSQL & supConverteNumeroFormatoAmericano(loccdPessoa)
                ' supDuplicaAspas is applied to the address before it is wrapped in double quotes.
                ' Val turns the masked fields into numbers, so an empty mask gives 0.
                locSQL = locSQL & ", " & """" & supDuplicaAspas(txtDsEndereco.Text) & """"
                locSQL = locSQL & ", " & Val(mskcdCep.Text)
                locSQL = locSQL & ", " & Val(MskCdBairro.Text)
                locSQL = locSQL & ", " & Val(mskCdTipoLogradouro.Text)
                locSQL = locSQL & ")"
            Else
                locSQL = "UPDATE EnderecoPessoa SET "
                ' The UPDATE uses CStr for the code, while the INSERT formats it through
                ' supConverteNumeroFormatoAmericano.
                locSQL = locSQL & "cdPessoa = " & CStr(loccdPessoa)
                locSQL = locSQL & ", DsEndereco = " & """" & supDuplicaAspas(txtDsEndereco.Text) & """"
                locSQL = locSQL & ", CdCep = " & Val(mskcdCep.Text)
                locSQL = locSQL & ", CdBairro = " & Val(MskCdBairro.Text)
                locSQL = locSQL & ", cdTipoLogradouro = " & Val(mskCdTipoLogradouro.Text)

                locSQL = locSQL & " WHERE "
                locSQL = locSQL & "CdPessoa = " & CStr(loccdPessoa)
            End If

            ' This second call, made without snpWork, executes the INSERT or UPDATE, and
            ' supRollback is called when it returns False.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
                Call supRollback()
            End If

            ' snpWork is closed only when the first lookup succeeded.
            snpWork.Close()

        End If

    End Sub

End Class
