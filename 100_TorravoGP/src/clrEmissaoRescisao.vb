' Drives a print-options form: Leave, Enter and button events check the calculation type, model,
' copy count, text code and option checkboxes, and private lookup helpers fetch data for the
' printed document. The model combo's ItemData value decides which of the other options are
' visible and enabled, and chkCC_Enter uses the same value to move focus. Each helper puts its SQL
' in the shared glbSQL, opens a snapshot through supCreateRecordset, and reads a row only when
' that call returns -1. Most helpers take their keys from the current row of SnpRelatorio, so that
' recordset must already be on the contract being printed. Handlers send exceptions to
' supTrataErro, except the button-bar handler, which shows a translated message box.
Imports System.Security
Imports System.ComponentModel
Imports VBLibrary
Imports VBLibrary.ADODB
Imports VBLibrary.VB6Methods
Imports System.Object
Imports System.Data.SqlClient
Imports VBLibrary.WIN32
Imports VBLibrary.VBRUN
Imports Microsoft.Win32
Imports SULibrary
Imports SULibrary.modSUConstantes
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Security.Cryptography
Imports System

Partial Public Class clrEmissaoRescisao
    Inherits SUControlador

    ''' <summary>
    ''' Controls bound by the form; WithEvents lets the handlers below react to them, and
    ''' cmbModelo_Leave toggles their Visible, Enabled and Value.
    ''' </summary>
    Public WithEvents CboTipoCalculo As SUControls.ISUComboBox
    Public WithEvents chkCC As SUControls.ISUCheckBox
    Public WithEvents CmbModelo As SUControls.ISUComboBox
    Public WithEvents mskNrVias As SUControls.ISUMask
    Public WithEvents chkImprimeCarimbo As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskCdTexto As SUControls.ISUMask
    Public WithEvents chkCargo As SUControls.ISUCheckBox

    Dim locTpCalculo As Short
    Dim locTabelaWork As Object
    Dim locLinhasPorPagina As Short
    Dim locDimenssionamento As Short
    Dim locAux5 As Short
    Dim LocnrEnderecoFilial As Integer
    ''' <summary>
    ''' Filled by BuscaEnderecoPessoa from the cdCep column of whichever address query it runs.
    ''' </summary>
    Dim LoccdCepPessoa As Double
    Dim LocCNAE As Double
    Dim locInObs As Short
    Dim locQtLinhas As Short
    Dim SnpInstalacaoRescisao As VBLibrary.DAORecordset
    Dim snpMovimento As VBLibrary.DAORecordset
    Dim locParametrosImpressoraPadrao() As typDEVMODE
    Dim snpWk As VBLibrary.DAORecordset
    Dim locFinal As Short
    Dim locQtVerba As Short
    ''' <summary>
    ''' Report recordset whose current row supplies cdMatricula, Sqcontrato, dtRescisao, cdPessoa
    ''' and the address keys to the Busca helpers.
    ''' </summary>
    Dim SnpRelatorio As VBLibrary.DAORecordset
    Dim LocX As Short
    Dim LocBruto As Double
    Dim locDesconto As Double
    Dim LocLiquido As Double
    Dim locVantagem As Double
    Dim locDtTermoRescisao As Object
    Dim snpFuncionario As VBLibrary.DAORecordset
    Dim locDiasValidade As Short
    Dim locDiasSlrFaixa As Short
    Dim locDiasSlrFixo As Short
    Dim locDiasMes As Short
    Dim locSlrFaixa As Double
    Dim locSlrFixo As Double
    Dim LocSalario As Double
    Dim snpVerba As VBLibrary.DAORecordset
    Dim locLenDtAviso As Short
    Dim locPcPensao As Double
    Dim locCdFilial As Short
    Dim Loccdpessoa As Double
    ''' <summary>
    ''' Verba code passed to BuscaValorFicha by Busca174.
    ''' </summary>
    Dim locVerba174 As Integer
    Dim loccdUF As Short
    Dim LocNrSegmento As Short
    Dim LocCdLogradouro As Short
    Dim locCdMunicipio As Double
    Dim loccdpais As Short
    Dim locContador As Short
    Dim locEmissao() As typEmissaoRescisao
    Dim locRetorno As Short
    Dim LocSqcontrato As Short
    Dim locImprimeCabec As Short

    Public Sub cboTipoCalculo_Leave()
        Try
            ' Validation runs first; the filled-in check is reached only when validation passes,
            ' and either failure just leaves the handler.
            If Not supValidaCampo(CboTipoCalculo) Then Exit Sub
            If Not supCampoPreenchido(CboTipoCalculo) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads matricula and contract from the current SnpRelatorio row and passes the module-level
    ''' locdtFichaRescisao and locVerba174, so all of these must be set before the call.
    ''' </summary>
    Private Function Busca174() As Double
        ' Buscando dados da verba 174, para imprimir no termo o 
        ' valor atualizado da FGTS

        Busca174 = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, _
                                     SnpRelatorio("Sqcontrato").Value, _
                                     locdtFichaRescisao, _
                                     1, _
                                     1, _
                                     locVerba174, "M")


    End Function

    Public Sub chkCC_Enter()
        Try
            ' Only models with ItemData 0, 1 or 5 show chkCC (see cmbModelo_Leave); for any other
            ' model, entering it sends focus back to mskNrVias.
            If Not (CmbModelo.ItemData(CmbModelo.ListIndex) = 0 Or
                    CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Or
                    CmbModelo.ItemData(CmbModelo.ListIndex) = 5) Then
                supVoltaCampo(mskNrVias)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkCC_Leave()
        Try
            ' chkCC is validated only for models 0 and 1; for every other model, including 5, the
            ' handler returns without validating.
            If Not (CmbModelo.ItemData(CmbModelo.ListIndex) = 0 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 1) Then Exit Sub
            If Not supValidaCampo(chkCC) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns "" when the query result is not -1 or no row matches; otherwise returns
    ''' cdCategoriaTrabalhador from the first row of the shared glbSnapShot.
    ''' </summary>
    Private Function BuscaCategoriaVinculo(PcdVinculo) As String

        BuscaCategoriaVinculo = ""
        glbSQL = "Select * from VinculoEmpregaticio"
        glbSQL = glbSQL & " where CdVinculoEmpregaticio = " & PcdVinculo
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
            If Not glbSnapShot.EOF Then
                BuscaCategoriaVinculo = glbSnapShot.Fields("cdCategoriaTrabalhador").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Looks up the entity the contract was ceded to (inCedido = 0) for the period containing the
    ''' termination date; returns "" when there is no match.
    ''' </summary>
    Private Function BuscaCNPJEntidadeTomador() As String

        BuscaCNPJEntidadeTomador = ""
        glbSQL = "Select EntidadeExterna.nrInscricao, tpInscricao from HistoricoCedencia,EntidadeExterna"
        glbSQL = glbSQL & " where cdMatricula =" & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & "   and sqContrato =" & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & "   and inCedido = 0"
        glbSQL = glbSQL & "   and EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
        ' The date is written as an Access-style #mm/dd/yyyy# literal, so the month-first order
        ' must stay.
        glbSQL = glbSQL & "   and #" & Format6(SnpRelatorio("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
            If Not glbSnapShot.EOF Then
                ' Type 1 is split into the 2.3.3/4-2 mask character by character, e.g.
                ' 12345678000199 becomes 12.345.678/0001-99; any other type uses a fourteen-zero
                ' mask, so a shorter number comes out left-padded with zeros.
                If glbSnapShot("tpInscricao").Value = 1 Then
                    BuscaCNPJEntidadeTomador = Mid(glbSnapShot("nrInscricao").Value, 1, 1) & _
                                               Mid(glbSnapShot("nrInscricao").Value, 2, 1) & "." & _
                                               Mid(glbSnapShot("nrInscricao").Value, 3, 1) & _
                                               Mid(glbSnapShot("nrInscricao").Value, 4, 1) & _
                                               Mid(glbSnapShot("nrInscricao").Value, 5, 1) & "." & _
                                               Mid(glbSnapShot("nrInscricao").Value, 6, 1) & _
                                               Mid(glbSnapShot("nrInscricao").Value, 7, 1) & _
                                               Mid(glbSnapShot("nrInscricao").Value, 8, 1) & "/" & _
                                               Mid(glbSnapShot("nrInscricao").Value, 9, 1) & _
                                               Mid(glbSnapShot("nrInscricao").Value, 10, 1) & _
                                               Mid(glbSnapShot("nrInscricao").Value, 11, 1) & _
                                               Mid(glbSnapShot("nrInscricao").Value, 12, 1) & "-" & _
                                               Mid(glbSnapShot("nrInscricao").Value, 13, 1) & _
                                               Mid(glbSnapShot("nrInscricao").Value, 14, 1)
                Else
                    BuscaCNPJEntidadeTomador = Format6(glbSnapShot("nrInscricao").Value, "00000000000000", 0, 0)
                End If
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns nothing; it writes LocDsEnderecoPessoa, LoccdCepPessoa, LocSgUfPessoa,
    ''' LocDsCidadePessoa and LocDsBairroPessoa, which keep their earlier values when no address row
    ''' is found.
    ''' </summary>
    Private Sub BuscaEnderecoPessoa()
        Dim snpEndereco As VBLibrary.DAORecordset

        ' A cdLogradouro of 0 means the address is free text in EnderecoPessoa; otherwise the
        ' street is found by joining Logradouro, PosicaoLogradouro and TipoLogradouro on country,
        ' UF, municipality, street and segment.
        If SnpRelatorio("cdLogradouro").Value = 0 Then
            glbSQL = "select * from EnderecoPessoa"
            glbSQL = glbSQL & " where EnderecoPessoa.cdPessoa = " & SnpRelatorio("cdPessoa").Value
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEndereco) <> -1 Then Exit Sub
            If Not snpEndereco.EOF Then
                ' The street text is followed by the house number, formatted with "######" so it
                ' has no leading zeros.
                LocDsEnderecoPessoa = Trim(snpEndereco("DsEndereco").Value) & " " & Format6(SnpRelatorio("NrEndereco").Value, "######", 0, 0)
                LoccdCepPessoa = snpEndereco("cdCep").Value
                ' ProcuraUF assigns glbItemSelect, and the UF abbreviation is then taken from
                ' supRetiraRetorno, so these two calls must stay together and in this order.
                glbItemSelect = ProcuraUF(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value)
                LocSgUfPessoa = supRetiraRetorno()
                LocDsCidadePessoa = ProcuraMunicipio(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value)
                LocDsBairroPessoa = ProcuraBairro(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value, snpEndereco("cdBairro").Value)
            End If
        Else
            glbSQL = "SELECT Logradouro.naLogradouro, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdBairro, PosicaoLogradouro.cdCEP, nmTipoLogradouro "
            glbSQL = glbSQL & " FROM Logradouro, PosicaoLogradouro, TipoLogradouro  "
            glbSQL = glbSQL & " where Logradouro.cdPais = " & SnpRelatorio("cdPais").Value
            glbSQL = glbSQL & " AND   Logradouro.cdUF = " & SnpRelatorio("cdUF").Value
            glbSQL = glbSQL & " AND   Logradouro.cdMunicipio = " & SnpRelatorio("cdMunicipio").Value
            glbSQL = glbSQL & " AND   PosicaoLogradouro.cdPais = " & SnpRelatorio("cdPais").Value
            glbSQL = glbSQL & " AND   PosicaoLogradouro.cdUF = " & SnpRelatorio("cdUF").Value
            glbSQL = glbSQL & " AND   PosicaoLogradouro.cdMunicipio = " & SnpRelatorio("cdMunicipio").Value
            glbSQL = glbSQL & " AND   PosicaoLogradouro.cdLogradouro = " & SnpRelatorio("cdLogradouro").Value
            ' The segment number narrows the street to one stretch, and that stretch gives the CEP
            ' and bairro.
            glbSQL = glbSQL & " AND   PosicaoLogradouro.nrSegmento = " & SnpRelatorio("nrSegmento").Value
            glbSQL = glbSQL & " AND   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
            glbSQL = glbSQL & " AND   Logradouro.cdLogradouro = PosicaoLogradouro.cdLogradouro "
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEndereco) <> -1 Then Exit Sub
            If Not snpEndereco.EOF Then
                ' Unlike the free-text branch, the street-type name goes in front of the street
                ' name.
                LocDsEnderecoPessoa = Trim(snpEndereco("NmTipoLogradouro").Value) & " " & Trim(snpEndereco("NaLogradouro").Value) & " " & Format6(SnpRelatorio("NrEndereco").Value, "######", 0, 0)
                LoccdCepPessoa = snpEndereco("cdCep").Value
                glbItemSelect = ProcuraUF(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value)
                LocSgUfPessoa = supRetiraRetorno()
                LocDsCidadePessoa = ProcuraMunicipio(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value)
                LocDsBairroPessoa = ProcuraBairro(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value, snpEndereco("cdBairro").Value)
            End If
        End If
        snpEndereco.Close()

    End Sub

    ''' <summary>
    ''' Val turns the code into a number, so "12abc" queries code 12 and non-numeric text queries 0;
    ''' the result is "" when no row is found.
    ''' </summary>
    Private Function BuscaTexto(Ptexto) As String

        BuscaTexto = ""
        glbSQL = "SELECT DsTexto FROM Texto where cdTexto = " & Val(Ptexto)
        Dim snpTexto As VBLibrary.DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTexto) = -1 Then
            If snpTexto.RecordCount > 0 Then
                BuscaTexto = snpTexto("dsTexto").Value
            End If
            snpTexto.Close()
        End If

    End Function

    Public Sub chkImprimeCarimbo_Leave()
        Try
            If Not supValidaCampo(chkImprimeCarimbo) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The Imprime and Limpa buttons are enabled before validation, so they stay on even if the
    ''' model fails validation.
    ''' </summary>
    Public Sub cmbModelo_Leave()
        Try

            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Limpa").Enabled = True

            If Not supValidaCampo(CmbModelo) Then Exit Sub
            If Not supCampoPreenchido(CmbModelo) Then Exit Sub

            ' With ItemData 0, mskNrVias, chkCC and chkImprimeCarimbo show; with 1, mskNrVias,
            ' mskCdTexto and chkCC; with 5, the same plus chkCargo; any other value shows only
            ' chkImprimeCarimbo.
            If CmbModelo.ItemData(CmbModelo.ListIndex) = 0 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 5 Then
                mskNrVias.Visible = True
                mskNrVias.Enabled = True
            Else
                mskNrVias.Visible = False
                mskNrVias.Enabled = False
            End If

            If CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 5 Then
                mskCdTexto.Visible = True
            Else
                mskCdTexto.Visible = False
            End If

            ' Every checkbox branch sets Value to 0, so a change of model always clears the
            ' earlier ticks.
            If CmbModelo.ItemData(CmbModelo.ListIndex) = 0 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 5 Then
                chkCC.Visible = True
                chkCC.Enabled = True
                chkCC.Value = 0
            Else
                chkCC.Visible = False
                chkCC.Enabled = False
                chkCC.Value = 0
            End If

            If CmbModelo.ItemData(CmbModelo.ListIndex) = 5 Then
                chkCargo.Visible = True
                chkCargo.Enabled = True
                chkCargo.Value = 0
            Else
                chkCargo.Visible = False
                chkCargo.Enabled = False
                chkCargo.Value = 0
            End If

            If CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 5 Then
                chkImprimeCarimbo.Visible = False
                chkImprimeCarimbo.Enabled = False
                chkImprimeCarimbo.Value = 0
            Else
                chkImprimeCarimbo.Visible = True
                chkImprimeCarimbo.Enabled = True
                chkImprimeCarimbo.Value = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' ConsultaTabela opens the Texto lookup and puts the chosen code in glbItemSelect; an empty
    ''' result means nothing was picked.
    ''' </summary>
    Public Sub mskCdTexto_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            Call ConsultaTabela("Texto", "")
            If glbItemSelect <> "" Then
                mskCdTexto.Text = glbItemSelect
                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
                ' The text body goes into LocDsTexto for printing; the description shown beside
                ' the field comes from ProcuraTexto.
                LocDsTexto = BuscaTexto(mskCdTexto.Text)
            Else
                ' On cancel, focus goes back to the field and the pointer is reset before the
                ' early exit, since the normal reset comes later.
                supVoltaCampo(mskCdTexto)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is handled; any other event name falls through with no action.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            ' Errors here appear as a translated critical message box, not through supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
End Class
