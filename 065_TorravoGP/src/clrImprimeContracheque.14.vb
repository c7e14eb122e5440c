' Part of a form controller that resets its screen, reads a person's address for printing and lets
' the user move messages between two lists. LeituraEndereco picks one of two SQL queries,
' depending on whether the selected record has a street code. It runs the query read-only against
' the company database and stores the address parts in shared Loc fields for later use. A query
' that cannot be opened sets the global cancellation flag. LimpaForm returns inputs, lists and
' layout tables to their initial state, and the two double-click handlers move the selected text
' from one list to the other rather than copying it.
#Region "Imports"

Imports GP.Dominio
Imports GP.Dominio.Interfaces
Imports GP.Dominio.TabelasGrade
Imports GP.GF
Imports GP.Extensoes
Imports GP.Global
Imports GP.Global.EstadoOperacao
Imports GP.GP
Imports GP.GPS

Imports GP.Relatorio

Imports GARMETIX.GP.Utils.Data
Imports GARMETIX.GP.Utils.Truncar

Imports SULibrary
Imports VBLibrary

#End Region


Partial Public Class clrImprimeContracheque
    Inherits SULibrary.SUControlador

#Region "Controls"
    ''' <summary>
    ''' Controls are declared WithEvents so that handlers in this class can bind to their events;
    ''' they are typed by library interfaces rather than concrete controls.
    ''' </summary>
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents optTipoImpressao_000 As SUControls.ISUOptionButton
    Public WithEvents picFigura As SUControls.ISUPictureBox
    Public WithEvents lstMensagem As SUControls.ISUListBox
    Public WithEvents msknrTeste As SUControls.ISUMask
    Public WithEvents fraRecuperacao As SUControls.ISUFrame
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents TxtNrControle As SUControls.ISUMask
#End Region


    ''' <summary>
    ''' Fills LocEndereco, LocCep, LocBairro, LocnmMunicipio and locUF from the current row of
    ''' snpSelecao, so snpSelecao must already be positioned on the person. The fields are blanked
    ''' first, so if no row is found they stay empty instead of keeping the previous person's
    ''' address.
    ''' </summary>
    Private Sub LeituraEndereco()
        LocEndereco = ""
        LocCep = ""
        LocBairro = ""
        LocnmMunicipio = ""
        locUF = ""
        ' A cdLogradouro of 0 means no street-register entry. The address then comes from
        ' EnderecoPessoa's free text, joined through the location codes stored on Pessoa. Literal
        ' columns such as '0' as cdLogradouro and ' ' as naTipoLogradouro give this result the
        ' same column names as the other branch, so the reading code below works with either.
        If snpSelecao("cdLogradouro").Value = 0 Then
            glbSQL = "SELECT Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro,"
            glbSQL &= " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, "
            glbSQL &= " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio,"
            glbSQL &= " Bairro.nmBairro, "
            glbSQL &= " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as naTipoLogradouro"
            glbSQL &= " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio, Bairro"
            glbSQL &= " WHERE Pessoa.cdPessoa = " & snpSelecao("cdPessoa").Value
            glbSQL &= " AND Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
            glbSQL &= " AND Pessoa.cdPais = Pais.cdPais"
            glbSQL &= " AND (UnidadeFederacao.cdUF = Pessoa.cdUF"
            glbSQL &= " AND  UnidadeFederacao.cdPais = Pessoa.cdPais)"
            glbSQL &= " AND (Municipio.cdMunicipio = Pessoa.cdMunicipio"
            glbSQL &= " AND  Municipio.cdUF = Pessoa.cdUF"
            glbSQL &= " AND  Municipio.cdPais = Pessoa.cdPais)"
            glbSQL &= " AND (Bairro.cdPais = Pessoa.cdPais"
            glbSQL &= " AND  Bairro.cdUF = Pessoa.cdUF"
            glbSQL &= " AND  Bairro.cdMunicipio = Pessoa.cdMunicipio"
            glbSQL &= " AND  Bairro.cdBairro = EnderecoPessoa.cdBairro)"

        Else
            ' Otherwise the segment is looked up in PosicaoLogradouro by the country, state,
            ' municipality, street code and segment number in snpSelecao. The CEP, neighbourhood
            ' and street type then come from that segment rather than from the person.
            glbSQL = "SELECT Pais.*, TipoLogradouro.*,"
            glbSQL &= " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
            glbSQL &= " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio,"
            glbSQL &= " Logradouro.cdLogradouro, Logradouro.nmLogradouro, Logradouro.naLogradouro, "
            glbSQL &= " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
            glbSQL &= " Bairro.cdBairro, Bairro.nmBairro "
            glbSQL &= " FROM Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
            glbSQL &= " WHERE PosicaoLogradouro.cdPais = " & snpSelecao("cdPais").Value
            glbSQL &= " AND   PosicaoLogradouro.cdUF = " & snpSelecao("cdUF").Value
            glbSQL &= " AND   PosicaoLogradouro.cdMunicipio = " & snpSelecao("cdMunicipio").Value
            glbSQL &= " AND   PosicaoLogradouro.cdLogradouro = " & snpSelecao("cdLogradouro").Value
            glbSQL &= " AND   PosicaoLogradouro.nrSegmento = " & snpSelecao("nrSegmento").Value

            glbSQL &= " AND   Pais.cdPais = PosicaoLogradouro.cdPais"
            glbSQL &= " AND  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
            glbSQL &= " AND   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
            glbSQL &= " AND  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL &= " AND   Municipio.cdUF = PosicaoLogradouro.cdUF"
            glbSQL &= " AND   Municipio.cdPais = PosicaoLogradouro.cdPais)"
            glbSQL &= " AND  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL &= " AND   Logradouro.cdUF = PosicaoLogradouro.cdUF"
            glbSQL &= " AND   Logradouro.cdPais = PosicaoLogradouro.cdPais"
            glbSQL &= " AND   Logradouro.cdLogradouro = " & snpSelecao("cdLogradouro").Value & ")"
            glbSQL &= " AND   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
            glbSQL &= " AND  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
            glbSQL &= " AND   Bairro.cdUF = PosicaoLogradouro.cdUF"
            glbSQL &= " AND   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL &= " AND   Bairro.cdPais = PosicaoLogradouro.cdPais)"

        End If

        Dim SnpEndereco As DAORecordset

        Try

            ' If the recordset cannot be opened, the report is flagged as cancelled and the Loc
            ' fields keep the empty values set above.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.somenteLeitura, glbPlataforma, SnpEndereco) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If Not SnpEndereco.EOF Then
                ' In the first branch naTipoLogradouro is a single space, so a stored text "Rua A,
                ' 10" becomes " " & " " & "Rua A, 10", which puts two leading spaces before the
                ' address.
                LocEndereco = SnpEndereco("NaTipoLogradouro").Value & " " & SnpEndereco("NmLogradouro").Value
                LocCep = CStr(SnpEndereco("cdCep").Value)
                LocBairro = CStr(SnpEndereco("NmBairro").Value)
                LocnmMunicipio = CStr(SnpEndereco("nmMunicipio").Value)
                locUF = CStr(SnpEndereco("sgUF").Value)
            End If
            SnpEndereco.Close()
        Catch e As Exception
            supTrataErro(Err, glbErroRotina)
        End Try

    End Sub
    ''' <summary>
    ''' Resets the screen and module state for a new selection. It clears inputs, hides the warning
    ''' panel and recovery frame, and re-enables the toolbar buttons. It also shrinks the
    ''' field-position, earnings, deductions and line tables to their smallest size, so a later run
    ''' starts without earlier layout data.
    ''' </summary>
    Private Sub LimpaForm()
        Me.pnlAviso.Visible = False
        Me.cmdCancela.Visible = False
        Me.mskCdRelatorio.Clear()
        Me.fraRecuperacao.Enabled = False
        Me.fraRecuperacao.Visible = False
        Me.optTipoImpressao_000.Value = True
        loccdMatriculaInicial = 0
        loccdMatriculaFinal = 0
        Me.txtMatriculaInicial.Clear()
        Me.txtMatriculaFinal.Clear()
        Me.mskSequenciaInicial.Clear()
        Me.mskSequenciaFinal.Clear()
        Me.txtNmArquivo.Clear()
        Me.msknrTeste.Text = "0"
        Me.sbbButtonBar.Buttons("Seleciona").Enabled = True
        Me.sbbButtonBar.Buttons("Imprime").Enabled = True
        Me.sbbButtonBar.Buttons("Limpa").Enabled = True
        ' txtNmArquivo was cleared above, so the accent option ends up hidden whenever that clear
        ' leaves the text blank.
        If Trim(Me.txtNmArquivo.Text) = "" Then
            Me.chkAcentuacao.Visible = False
        Else
            Me.chkAcentuacao.Visible = True
        End If

        Me.picFigura.Picture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)

        ReDim TabPosicaoCampoFrente(0)
        ReDim TabPosicaoCampoVerso(0)

        VB6ArrayMethods.Redim6(TabProvento, 0, 0)
        VB6ArrayMethods.Redim6(TabDesconto, 0, 0)

        ReDim locLinha(0, 0)
        Me.mskCdRelatorio.Enabled = True
        Me.lstMensagem.Clear()
        Me.lstPrioridade.Clear()
        Me.chkImprimeFormadoras.Value = 0
        Me.txtDescricaoFormadoras.Clear()
        Me.txtDescricaoFormadoras.Visible = False
        glbCdMatricula = ""
        glbnmFuncionario = ""
        Me.txtCdMatricula.Clear()
        Me.mskSqContrato.Clear()
        Me.txtNmFuncionario.Clear()
        Dim k As Short
        ' Fills the combo from locTpCalculo and returns through k the index to select as the
        ' default.
        cboTpCalculoCarregarTabela(Me.cboTpCalculo, locTpCalculo, k, False)
        Me.cboTpCalculo.ListIndex = k    'Default
        Me.DtCredito.Clear()
        Me.TxtNrControle.Clear()
        Me.chkAcentuacao.Value = 0
    End Sub

    ''' <summary>
    ''' Moves the selected message into lstPrioridade. An empty Text means nothing is selected, so
    ''' nothing moves. The text is added first and ListIndex is read before RemoveItem, because
    ''' removal changes the selection.
    ''' </summary>
    Public Sub lstMensagem_DblClick()
        Try
            If Me.lstMensagem.Text <> "" Then
                Me.lstPrioridade.AddItem(Me.lstMensagem.Text, -1)
                Dim locLinha As Short = CShort(Me.lstMensagem.ListIndex)
                Me.lstMensagem.RemoveItem(locLinha)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Mirror of lstMensagem_DblClick: returns the selected priority item to lstMensagem, using the
    ''' same add-then-remove order.
    ''' </summary>
    Public Sub lstPrioridade_DblClick()
        Try
            If Me.lstPrioridade.Text <> "" Then
                Me.lstMensagem.AddItem(Me.lstPrioridade.Text, -1)
                Dim locLinha As Short = CShort(Me.lstPrioridade.ListIndex)
                Me.lstPrioridade.RemoveItem(locLinha)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
