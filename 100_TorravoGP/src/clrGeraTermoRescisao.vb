' Holds the state and helper queries for printing three termination documents for an employee: a
' rescission term, a discharge (quitação) term and a ratification (homologação) term. SnpRelatorio
' supplies the current employee row (matricula, contract, rescission date, address codes), and the
' Busca* helpers turn it into printable values. Those helpers run SQL through the shared glbSQL
' text and, where no recordset is passed in, the shared glbSnapShot. Nested calls can therefore
' overwrite each other's query state. The click handlers keep the document checkboxes, their
' copy-count masks and the chkUtilizarStimulsoft option consistent. Report and container objects
' for each document are created lazily on first access.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrGeraTermoRescisao
	Inherits SUControlador
	

	''' <summary>
	''' Its "Imprime" and "Limpa" buttons are looked up by key and switched on by
	''' cboTipoCalculo_Leave.
	''' </summary>
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	
	Private locDtTermoRescisao As Object
	
	''' <summary>
	''' SnpRelatorio is the row every lookup below reads its keys from, so it must be positioned on
	''' the employee being printed before Busca174, BuscaCNPJEntidadeTomador or BuscaEnderecoPessoa
	''' is called.
	''' </summary>
	Private snpFuncionario As VBLibrary.DAORecordset
	Private SnpInstalacaoRescisao As VBLibrary.DAORecordset
	Private SnpRelatorio As VBLibrary.DAORecordset
	Private locVerba174 As Integer
	Private snpWk As VBLibrary.DAORecordset
	Private snpVerba As VBLibrary.DAORecordset
	Private snpVerbaHN As VBLibrary.DAORecordset

	Private locRetorno As Short

	Private locEmissao() As typEmissaoRescisao
	Private locContador As Short
	Private locSqcontrato As Short
	Private LocCdLogradouro As Short
	Private LocNrSegmento As Short
	Private loccdpais As Short
	Private loccdUF As Short
	Private locCdMunicipio As Double
	Private Loccdpessoa As Double
	Private locCdFilial As Short
	Private locPcPensao As Double
	Private LocSalario As Double
	Private locCdTipoContrato As Short
	Private locPerPensaoAlimenticiaFGTS As Double
	Private locPerPensaoAlimenticiaTRCT As Double
	Private locContaQntidade As Short
	Private locSlrFixo As Double
	Private locSlrFaixa As Double
	Private locDiasMes As Short
    Private locDiasSlrFixo As Short
    Private locDiasSlrFaixa As Short
	Private locDiasValidade As Short
	Private LocBruto As Double
	Private locDesconto As Double
	Private LocLiquido As Double
	Private locVantagem As Double
	Private LocX As Short
	Private locQtVerba As Short
	Private locFinal As Short
	Private locParametrosImpressoraPadrao() As typDEVMODE
	Private locQtLinhas As Short
	Private locInObs As Short
	Private LocCNAE As Double

	Private LoccdCepPessoa As Double
	Private LocnrEnderecoFilial As Integer

	Private locImprimeCabec As Short
	Private locTpCalculo As Short

	Private locTabelaWork As Object
	Private locLinhasPorPagina As Short
	Private locDimenssionamento As Short
	Private locAux5 As Short
	Private snpMovimento As VBLibrary.DAORecordset

	Private GlfnrPeriodosvencidos As Short
	Private GlfsqCalculoAnt As Short
    Private glfUsarTermoRecisaoStimulsoft As Boolean

    ''' <summary>
    ''' Backing fields for the lazily created properties below; keep them Nothing until first use.
    ''' </summary>
    Private glfRelatorioTermoRescisaoInstancia As SULibrary.clsRelatorioDesenvolvimento
    Private glfRelatorioTermoQuitacaoInstancia As SULibrary.clsRelatorioDesenvolvimento
    Private glfRelatorioTermoHomologacaoInstancia As SULibrary.clsRelatorioDesenvolvimento

    Private glfContainerTermoRescisaoInstancia As SULibrary.clsContainer
    Private glfContainerTermoQuitacaoInstancia As SULibrary.clsContainer
    Private glfContainerTermoHomologacaoInstancia As SULibrary.clsContainer

    ''' <summary>
    ''' The getter creates the report object the first time it is read. Assigning Nothing through
    ''' the setter makes the next read build a fresh instance, which resets it between printings.
    ''' The five properties that follow work the same way.
    ''' </summary>
    Private Property glfRelatorioTermoRescisao As SULibrary.clsRelatorioDesenvolvimento
        Get
            If glfRelatorioTermoRescisaoInstancia Is Nothing Then
                glfRelatorioTermoRescisaoInstancia = New SULibrary.clsRelatorioDesenvolvimento
            End If
            Return glfRelatorioTermoRescisaoInstancia
        End Get
        Set(ByVal value As SULibrary.clsRelatorioDesenvolvimento)
            glfRelatorioTermoRescisaoInstancia = value
        End Set
    End Property

    Private Property glfRelatorioTermoQuitacao As SULibrary.clsRelatorioDesenvolvimento
        Get
            If glfRelatorioTermoQuitacaoInstancia Is Nothing Then
                glfRelatorioTermoQuitacaoInstancia = New SULibrary.clsRelatorioDesenvolvimento
            End If
            Return glfRelatorioTermoQuitacaoInstancia
        End Get
        Set(ByVal value As SULibrary.clsRelatorioDesenvolvimento)
            glfRelatorioTermoQuitacaoInstancia = value
        End Set
    End Property

    Private Property glfRelatorioTermoHomologacao As SULibrary.clsRelatorioDesenvolvimento
        Get
            If glfRelatorioTermoHomologacaoInstancia Is Nothing Then
                glfRelatorioTermoHomologacaoInstancia = New SULibrary.clsRelatorioDesenvolvimento
            End If
            Return glfRelatorioTermoHomologacaoInstancia
        End Get
        Set(ByVal value As SULibrary.clsRelatorioDesenvolvimento)
            glfRelatorioTermoHomologacaoInstancia = value
        End Set
    End Property

    Private Property glfContainerTermoRescisao As SULibrary.clsContainer
        Get
            If glfContainerTermoRescisaoInstancia Is Nothing Then
                glfContainerTermoRescisaoInstancia = New SULibrary.clsContainer
            End If
            Return glfContainerTermoRescisaoInstancia
        End Get
        Set(ByVal value As SULibrary.clsContainer)
            glfContainerTermoRescisaoInstancia = value
        End Set
    End Property

    Private Property glfContainerTermoQuitacao As SULibrary.clsContainer
        Get
            If glfContainerTermoQuitacaoInstancia Is Nothing Then
                glfContainerTermoQuitacaoInstancia = New SULibrary.clsContainer
            End If
            Return glfContainerTermoQuitacaoInstancia
        End Get
        Set(ByVal value As SULibrary.clsContainer)
            glfContainerTermoQuitacaoInstancia = value
        End Set
    End Property

    Private Property glfContainerTermoHomologacao As SULibrary.clsContainer
        Get
            If glfContainerTermoHomologacaoInstancia Is Nothing Then
                glfContainerTermoHomologacaoInstancia = New SULibrary.clsContainer
            End If
            Return glfContainerTermoHomologacaoInstancia
        End Get
        Set(ByVal value As SULibrary.clsContainer)
            glfContainerTermoHomologacaoInstancia = value
        End Set
    End Property

    ''' <summary>
    ''' Reads a value from the employee's record for the month before locdtFichaRescisao. The verba
    ''' code comes from locVerba174, so that field must be set first. For a rescission date of
    ''' 15/03, the date passed is 15/02.
    ''' </summary>
    Private Function Busca174() As Double

        Busca174 = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, VBLibrary.VB6VariantMethods.DateAdd6("M", - 1, locdtFichaRescisao), 1, 1, locVerba174, "M")
	
    End Function

    ''' <summary>
    ''' Returns the cdCategoriaTrabalhador of the given employment link. It returns "" when the
    ''' query does not open or finds no row.
    ''' </summary>
    Private Function BuscaCategoriaVinculo(ByVal PcdVinculo As Short) As String

		BuscaCategoriaVinculo = ""
		
		glbSQL = "Select * from VinculoEmpregaticio"
		glbSQL = glbSQL & " where CdVinculoEmpregaticio = " & CInt(PcdVinculo)
        ' The Not … = 0 test passes only when supCreateRecordset returns True (-1). The rows then
        ' land in the shared glbSnapShot, which is closed here so the next helper can reuse it.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenKeyset, glbPlataforma)) = 0 Then
			If glbSnapShot.EOF = False Then
				
				BuscaCategoriaVinculo = glbSnapShot("cdCategoriaTrabalhador").Value
			End If
			glbSnapShot.Close()
		End If
		
	End Function

    ''' <summary>
    ''' Returns the formatted registration number of the external entity the employee is assigned to
    ''' on the rescission date, or "" when there is none or the query fails.
    ''' </summary>
    Private Function BuscaCNPJEntidadeTomador() As String

        BuscaCNPJEntidadeTomador = ""

        glbSQL = "Select EntidadeExterna.nrInscricao, tpInscricao from HistoricoCedencia,EntidadeExterna"
        glbSQL = glbSQL & " where cdMatricula =" & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & "   and sqContrato =" & SnpRelatorio("Sqcontrato").Value
        ' Only histories with inCedido = 0 are searched.
        glbSQL = glbSQL & "   and inCedido = 0"
        glbSQL = glbSQL & "   and EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
        ' The rescission date goes in as a #mm/dd/yyyy# literal so the database reads it
        ' month-first whatever the machine locale. BETWEEN includes both dtInicio and dtFim. If
        ' several periods match, only the first returned row is used.
        glbSQL = glbSQL & "   and #" & Format6(SnpRelatorio("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenKeyset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ' Type 1 is laid out character by character as NN.NNN.NNN/NNNN-NN. For example,
                ' 12345678000195 becomes 12.345.678/0001-95. Characters beyond the 14th are
                ' dropped, and a shorter value leaves gaps, because Mid returns "" past the end.
                If glbSnapShot("tpInscricao").Value = 1 Then
                    BuscaCNPJEntidadeTomador = Mid(glbSnapShot("nrInscricao").Value, 1, 1) & Mid(glbSnapShot("nrInscricao").Value, 2, 1) & "." & Mid(glbSnapShot("nrInscricao").Value, 3, 1) & Mid(glbSnapShot("nrInscricao").Value, 4, 1) & Mid(glbSnapShot("nrInscricao").Value, 5, 1) & "." & Mid(glbSnapShot("nrInscricao").Value, 6, 1) & Mid(glbSnapShot("nrInscricao").Value, 7, 1) & Mid(glbSnapShot("nrInscricao").Value, 8, 1) & "/" & Mid(glbSnapShot("nrInscricao").Value, 9, 1) & Mid(glbSnapShot("nrInscricao").Value, 10, 1) & Mid(glbSnapShot("nrInscricao").Value, 11, 1) & Mid(glbSnapShot("nrInscricao").Value, 12, 1) & "-" & Mid(glbSnapShot("nrInscricao").Value, 13, 1) & Mid(glbSnapShot("nrInscricao").Value, 14, 1)
                Else
                    ' Any other inscription type is printed as a 14-digit number padded with
                    ' leading zeros.
                    BuscaCNPJEntidadeTomador = Format6(glbSnapShot("nrInscricao").Value, "00000000000000", 0, 0)
                End If
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Fills the employee's street text, CEP, UF abbreviation, city and neighbourhood into class
    ''' fields. A zero cdLogradouro means the address is stored as free text in EnderecoPessoa.
    ''' Otherwise it is assembled from the Logradouro, PosicaoLogradouro and TipoLogradouro tables.
    ''' Either way, the house number is always taken from SnpRelatorio.
    ''' </summary>
    Private Sub BuscaEnderecoPessoa()
        Dim snpLotacao As VBLibrary.DAORecordset

        If SnpRelatorio("cdLogradouro").Value = 0 Then
            glbSQL = "select * from EnderecoPessoa"
            glbSQL = glbSQL & " where EnderecoPessoa.cdPessoa = " & SnpRelatorio("cdPessoa").Value
            ' The sub leaves at once if the query does not open, and the address fields then keep
            ' whatever values they had before.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenKeyset, glbPlataforma, snpLotacao)) <> 0 Then Exit Sub
            If Not snpLotacao.EOF Then
                LocDsEnderecoPessoa = Trim(snpLotacao("DsEndereco").Value) & " " & Format6(SnpRelatorio("NrEndereco").Value, "######", 0, 0)
                LoccdCepPessoa = snpLotacao("cdCep").Value

                ' ProcuraUF's result is stored in glbItemSelect, and the abbreviation is then read
                ' through supRetiraRetorno. Keep both calls together and in this order.
                glbItemSelect = ProcuraUF(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value)
                LocSgUfPessoa = supRetiraRetorno()

                LocDsCidadePessoa = ProcuraMunicipio(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value)

                LocDsBairroPessoa = ProcuraBairro(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value, snpLotacao("cdBairro").Value)
            End If
        Else
            ' The street, segment and street-type tables are joined on country, UF, municipality,
            ' street code and segment. The street name is prefixed with its type name.
            glbSQL = "SELECT Logradouro.naLogradouro, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdBairro, PosicaoLogradouro.cdCEP, nmTipoLogradouro "
            glbSQL = glbSQL & " FROM Logradouro, PosicaoLogradouro, TipoLogradouro  "
            glbSQL = glbSQL & " where Logradouro.cdPais = " & SnpRelatorio("cdPais").Value
            glbSQL = glbSQL & " AND   Logradouro.cdUF = " & SnpRelatorio("cdUF").Value
            glbSQL = glbSQL & " AND   Logradouro.cdMunicipio = " & SnpRelatorio("cdMunicipio").Value
            glbSQL = glbSQL & " AND   PosicaoLogradouro.cdPais = " & SnpRelatorio("cdPais").Value
            glbSQL = glbSQL & " AND   PosicaoLogradouro.cdUF = " & SnpRelatorio("cdUF").Value
            glbSQL = glbSQL & " AND   PosicaoLogradouro.cdMunicipio = " & SnpRelatorio("cdMunicipio").Value
            glbSQL = glbSQL & " AND   PosicaoLogradouro.cdLogradouro = " & SnpRelatorio("cdLogradouro").Value
            glbSQL = glbSQL & " AND   PosicaoLogradouro.nrSegmento = " & SnpRelatorio("nrSegmento").Value
            glbSQL = glbSQL & " AND   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
            glbSQL = glbSQL & " AND   Logradouro.cdLogradouro = PosicaoLogradouro.cdLogradouro "
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenKeyset, glbPlataforma, snpLotacao)) <> 0 Then Exit Sub
            If Not snpLotacao.EOF Then
                LocDsEnderecoPessoa = Trim(snpLotacao("NmTipoLogradouro").Value) & " " & Trim(snpLotacao("NaLogradouro").Value) & " " & Format6(SnpRelatorio("NrEndereco").Value, "######", 0, 0)
                LoccdCepPessoa = snpLotacao("cdCep").Value

                glbItemSelect = ProcuraUF(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value)
                LocSgUfPessoa = supRetiraRetorno()

                LocDsCidadePessoa = ProcuraMunicipio(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value)

                LocDsBairroPessoa = ProcuraBairro(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value, snpLotacao("cdBairro").Value)
            End If
        End If
        ' This is reached only after a successful query, because both failure paths exit earlier,
        ' so the recordset exists when it is closed.
        snpLotacao.Close()
    End Sub

    ''' <summary>
    ''' The print and clear buttons are enabled only after the calculation type has been left, so
    ''' printing cannot start before a type has been chosen.
    ''' </summary>
    Public Sub cboTipoCalculo_Leave()
        Try
            sbbButtonBar.Buttons.Item("Imprime").Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The homologação and quitação terms exclude each other: checking one disables the other's
    ''' checkbox, and unchecking re-enables it. The copy count can be edited only when
    ''' chkUtilizarStimulsoft is off.
    ''' </summary>
    Public Sub ChkTermoHomo_Click()
        Try
            If ChkTermoHomo.Value = 1 Then
                If chkUtilizarStimulsoft.Value = 0 Then
                    mskNrViasHomo.Enabled = True
                End If
                ChkTermoQuitacao.Enabled = False
            Else
                mskNrViasHomo.Enabled = False
                ChkTermoQuitacao.Enabled = True
            End If
            ' A blank or zero copy count is reset to 4 whether the box was checked or unchecked,
            ' so the mask never holds an unusable value.
            If mskNrViasHomo.Text = "" Or mskNrViasHomo.Text = "0" Then
                mskNrViasHomo.Text = "4"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
	End Sub
	
    ''' <summary>
    ''' This mirrors ChkTermoHomo_Click. Checking quitação locks the homologação box, and the copy
    ''' count is editable only outside the chkUtilizarStimulsoft mode.
    ''' </summary>
    Public Sub ChkTermoQuitacao_Click()
        Try
            If ChkTermoQuitacao.Value = 1 Then
                ChkTermoHomo.Enabled = False
                If chkUtilizarStimulsoft.Value = 0 Then
                    mskNrViasQuitacao.Enabled = True
                End If
            Else
                mskNrViasQuitacao.Enabled = False
                ChkTermoHomo.Enabled = True
            End If
            If mskNrViasQuitacao.Text = "" Or mskNrViasQuitacao.Text = "0" Then
                mskNrViasQuitacao.Text = "4"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' When the rescission term is checked, its copy count and the chkImprimeTudo option are
    ''' enabled, but only while chkUtilizarStimulsoft is off. Unchecking disables both whatever that
    ''' option is.
    ''' </summary>
    Public Sub ChkTermoRescisao_Click()
        Try
            If ChkTermoRescisao.Value = 1 Then
                If chkUtilizarStimulsoft.Value = 0 Then
                    mskNrViasTRCT.Enabled = True
                End If
                If chkUtilizarStimulsoft.Value = 0 Then
                    chkImprimeTudo.Enabled = True
                End If
            Else
                mskNrViasTRCT.Enabled = False
                chkImprimeTudo.Enabled = False
            End If
            ' The rescission term defaults to 2 copies, unlike the 4 used for the other two
            ' documents.
            If mskNrViasTRCT.Text = "" Or mskNrViasTRCT.Text = "0" Then
                mskNrViasTRCT.Text = "2"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' These controls are read and toggled by the click handlers above. The handlers read
    ''' chkUtilizarStimulsoft but never change it.
    ''' </summary>
    Public WithEvents ChkTermoHomo As SUControls.ISUCheckBox
    Public WithEvents chkUtilizarStimulsoft As SUControls.ISUCheckBox
    Public WithEvents mskNrViasHomo As SUControls.ISUMask
    Public WithEvents ChkTermoQuitacao As SUControls.ISUCheckBox
    Public WithEvents mskNrViasQuitacao As SUControls.ISUMask
    Public WithEvents ChkTermoRescisao As SUControls.ISUCheckBox
    Public WithEvents mskNrViasTRCT As SUControls.ISUMask
    Public WithEvents chkImprimeTudo As SUControls.ISUCheckBox
End Class
