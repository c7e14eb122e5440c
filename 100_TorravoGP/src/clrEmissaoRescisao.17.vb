' Loads the company, branch, address, municipality, bank agency, dismissal-type and employee data
' that the termination report needs into the form's module-level variables, and resets or
' validates form controls. Each reader puts its SQL in glbSQL and opens it through
' supCreateRecordset into the shared snpWk recordset (snpFuncionario for the employee). On a
' failed open or an empty result it exits and keeps the defaults it set first. Order matters:
' LeituraEmpresa sets locCdFilial, which LeFilial uses. LeFilial then fills the country, UF,
' municipality, street, segment and street-number values that LeituraEnderecoFilial and
' LeituraPosicaoLogrFilial use, while leIntervalo and Letipo read cdDesligamento from the current
' SnpRelatorio row.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary.VB6Methods
Partial Public Class clrEmissaoRescisao
	Inherits SULibrary.SUControlador
	
	'FUNCIONARIOS
	
	
	'---> Recebe Funcionario com selecao de Tab. Calculo
	
	
	'---> Tabela que sera utilizada para selecionar funcionarios ou nao
	
	'---> Workareas
	'VARIAVEIS AUXILIARES MANIPULACAO DO RELATORIO

    Private Sub LeFilial()
        ' Defaults are set before the query, so a branch that is not found leaves zero codes and a
        ' blank FGTS account instead of values from an earlier call.
        loccdpais = 0
        loccdUF = 0
        LocCdLogradouro = 0
        LocNrSegmento = 0
        locCdMunicipio = 0
        locNrContaFgts = " "
        LocCNAE = 0

        ' The company's registration number is aliased as CNPJ so it can be read separately from
        ' the branch columns brought in by Filial.*.
        glbSQL = "select Empresa.NrInscricao as CNPJ, cdAtividadeEconomica, TpInscricao, Filial.* from Filial,Empresa where Filial.cdFilial = " & CStr(locCdFilial)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = False Then Exit Sub
        If snpWk.EOF = True Then Exit Sub

        ' tpInscricao chooses the layout of LocCGC: 1 gives a masked 14-digit number, 2 and 3 keep
        ' 14 zero-padded digits with no mask, and 4 gives a masked 11-digit number; any other
        ' value leaves LocCGC as it was.
        If snpWk("tpInscricao").Value = 1 Then
            ' The model combo's selected ItemData decides how the branch number joins the company
            ' number: for 1 it is padded to six digits after the company's first eight digits.
            If Me.CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Then
                LocCGC.Value = Mid(Format6(Format6(snpWk("CNPJ").Value, "00000000000000"), "@@@@@@@@@@@@@@"), 1, 8) & Format6(snpWk("nrInscricao").Value, "000000")
                ' Example: CNPJ 12345678000195 and nrInscricao 1 give "12345678" & "000001", and
                ' the mask turns that into "12.345.678/0000-01".
                LocCGC.Value = Mid(LocCGC.Value, 1, 1) & Mid(LocCGC.Value, 2, 1) & "." & Mid(LocCGC.Value, 3, 1) & Mid(LocCGC.Value, 4, 1) & Mid(LocCGC.Value, 5, 1) & "." & Mid(LocCGC.Value, 6, 1) & Mid(LocCGC.Value, 7, 1) & Mid(LocCGC.Value, 8, 1) & "/" & Mid(LocCGC.Value, 9, 1) & Mid(LocCGC.Value, 10, 1) & Mid(LocCGC.Value, 11, 1) & Mid(LocCGC.Value, 12, 1) & "-" & Mid(LocCGC.Value, 13, 1) & Mid(LocCGC.Value, 14, 1)
            Else
                ' For other models only the first eight company digits are masked here, and the
                ' branch number is formatted as "0000-00", so 12 becomes "0000-12".
                LocCGC.Value = Format6(Format6(snpWk("CNPJ").Value, "00000000000000"), "@@@@@@@@@@@@@@")
                LocCGC.Value = Mid(LocCGC.Value, 1, 1) & Mid(LocCGC.Value, 2, 1) & "." & Mid(LocCGC.Value, 3, 1) & Mid(LocCGC.Value, 4, 1) & Mid(LocCGC.Value, 5, 1) & "." & Mid(LocCGC.Value, 6, 1) & Mid(LocCGC.Value, 7, 1) & Mid(LocCGC.Value, 8, 1) & "/" & Format6(snpWk("nrInscricao").Value, "0000-00")
            End If

        ElseIf snpWk("tpInscricao").Value = 2 Then
            LocCGC.Value = Format6(Format6(snpWk("nrInscricao").Value, "00000000000000"), "@@@@@@@@@@@@@@")

        ElseIf snpWk("tpInscricao").Value = 3 Then
            LocCGC.Value = Format6(Format6(snpWk("nrInscricao").Value, "00000000000000"), "@@@@@@@@@@@@@@")

        ElseIf snpWk("tpInscricao").Value = 4 Then
            ' Example: 12345678901 is padded to 11 characters and masked as "123.456.789-01".
            LocCGC.Value = Format6(Format6(snpWk("nrInscricao").Value, "00000000000"), "@@@@@@@@@@@")
            LocCGC.Value = Mid(LocCGC.Value, 1, 1) & Mid(LocCGC.Value, 2, 1) & Mid(LocCGC.Value, 3, 1) & "." & Mid(LocCGC.Value, 4, 1) & Mid(LocCGC.Value, 5, 1) & Mid(LocCGC.Value, 6, 1) & "." & Mid(LocCGC.Value, 7, 1) & Mid(LocCGC.Value, 8, 1) & Mid(LocCGC.Value, 9, 1) & "-" & Mid(LocCGC.Value, 10, 1) & Mid(LocCGC.Value, 11, 1)
        End If

        ' These fields feed later readers: the location codes and street number are used by the
        ' address routines, and the FGTS account and CNAE go to the report.
        LocNmEmpresa = snpWk("NmFilial").Value
        LocCdLogradouro = snpWk("cdLogradouro").Value
        LocNrSegmento = snpWk("nrSegmento").Value
        loccdpais = snpWk("cdPais").Value
        loccdUF = snpWk("cdUF").Value
        locCdMunicipio = snpWk("cdMunicipio").Value

        locNrContaFgts = snpWk("NrContaFgts").Value
        LocCNAE = snpWk("CdAtividadeEconomica").Value
        LocnrEnderecoFilial = snpWk("NrEndereco").Value
        ' The recordset is closed only on this success path; the early exits above leave it as
        ' supCreateRecordset returned it.
        snpWk.Close()

    End Sub

    ''' <summary>
    ''' Maps the dismissal code of the current SnpRelatorio row to its FGTS withdrawal and movement
    ''' codes; a missing row or a null column yields an empty string.
    ''' </summary>
    Private Sub leIntervalo()
        LocCdSaqueFgts = ""
        LocCdMovimentacaoFgts = ""
        glbSQL = "SELECT CdSaqueFgts,CdMovimentacaoFgts FROM IntervaloDesligamento where CdDesligamento = " & SnpRelatorio("cdDesligamento").Value
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = False Then Exit Sub
        If snpWk.EOF = True Then Exit Sub
        If IsNull(snpWk("CdSaqueFgts").Value) Then
            LocCdSaqueFgts = ""
        Else
            LocCdSaqueFgts = snpWk("CdSaqueFgts").Value
        End If
        If IsNull(snpWk("CdMovimentacaoFgts").Value) Then
            LocCdMovimentacaoFgts = ""
        Else
            LocCdMovimentacaoFgts = snpWk("CdMovimentacaoFgts").Value
        End If
    End Sub

    ''' <summary>
    ''' Returns the agency name, or " " when the query fails or finds nothing, and also sets
    ''' locDgAgencia as a side effect; the bank and agency values are placed straight into the SQL
    ''' text.
    ''' </summary>
    Private Function LeituraAgencia(ByVal PBanco As Object, ByVal PAgencia As Object) As String
        LeituraAgencia = " "
        glbSQL = "SELECT * FROM Agencia where NrBanco = " & PBanco & " And NrAgencia = " & PAgencia
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = False Then Exit Function
        If snpWk.EOF = True Then Exit Function

        LeituraAgencia = snpWk("NmAgencia").Value
        locDgAgencia = snpWk("DgAgencia").Value
    End Function

    ''' <summary>
    ''' Reads the first row returned for the Empresa table (only the table name is passed as glbSQL)
    ''' and sets the company name, locCdFilial and LocCGC, with the same tpInscricao layouts as
    ''' LeFilial.
    ''' </summary>
    Private Sub LeituraEmpresa()
        LocNmEmpresa = " "
        locCdFilial = 0
        LocCGC.Value = " "

        glbSQL = "Empresa"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = False Then Exit Sub
        If snpWk.EOF = True Then Exit Sub
        LocNmEmpresa = snpWk("nmEmpresa").Value
        locCdFilial = snpWk("cdFilial").Value
        If snpWk("tpInscricao").Value = 1 Then
            If Me.CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Then
                LocCGC.Value = Format6(Format6(snpWk("nrInscricao").Value, "00000000000000"), "@@@@@@@@@@@@@@")
                LocCGC.Value = Mid(LocCGC.Value, 1, 1) & Mid(LocCGC.Value, 2, 1) & "." & Mid(LocCGC.Value, 3, 1) & Mid(LocCGC.Value, 4, 1) & Mid(LocCGC.Value, 5, 1) & "." & Mid(LocCGC.Value, 6, 1) & Mid(LocCGC.Value, 7, 1) & Mid(LocCGC.Value, 8, 1) & "/" & Mid(LocCGC.Value, 9, 1) & Mid(LocCGC.Value, 10, 1) & Mid(LocCGC.Value, 11, 1) & Mid(LocCGC.Value, 12, 1) & "-" & Mid(LocCGC.Value, 13, 1) & Mid(LocCGC.Value, 14, 1)
            Else
                ' Here the stored value is masked as it is, without zero padding, so each digit
                ' lands by its position in the raw string.
                LocCGC.Value = Mid(snpWk("nrInscricao").Value, 1, 1) & Mid(snpWk("nrInscricao").Value, 2, 1) & "." & Mid(snpWk("nrInscricao").Value, 3, 1) & Mid(snpWk("nrInscricao").Value, 4, 1) & Mid(snpWk("nrInscricao").Value, 5, 1) & "." & Mid(snpWk("nrInscricao").Value, 6, 1) & Mid(snpWk("nrInscricao").Value, 7, 1) & Mid(snpWk("nrInscricao").Value, 8, 1) & "/" & Mid(snpWk("nrInscricao").Value, 9, 1) & Mid(snpWk("nrInscricao").Value, 10, 1) & Mid(snpWk("nrInscricao").Value, 11, 1) & Mid(snpWk("nrInscricao").Value, 12, 1) & "-" & Mid(snpWk("nrInscricao").Value, 13, 1) & Mid(snpWk("nrInscricao").Value, 14, 1)
            End If
        ElseIf snpWk("tpInscricao").Value = 2 Then
            LocCGC.Value = Format6(Format6(snpWk("nrInscricao").Value, "00000000000000"), "@@@@@@@@@@@@@@")
        ElseIf snpWk("tpInscricao").Value = 3 Then
            LocCGC.Value = Format6(Format6(snpWk("nrInscricao").Value, "00000000000000"), "@@@@@@@@@@@@@@")
        ElseIf snpWk("tpInscricao").Value = 4 Then
            LocCGC.Value = Format6(Format6(snpWk("nrInscricao").Value, "00000000000"), "@@@@@@@@@@@")
            LocCGC.Value = Mid(LocCGC.Value, 1, 1) & Mid(LocCGC.Value, 2, 1) & Mid(LocCGC.Value, 3, 1) & "." & Mid(LocCGC.Value, 4, 1) & Mid(LocCGC.Value, 5, 1) & Mid(LocCGC.Value, 6, 1) & "." & Mid(LocCGC.Value, 7, 1) & Mid(LocCGC.Value, 8, 1) & Mid(LocCGC.Value, 9, 1) & "-" & Mid(LocCGC.Value, 10, 1) & Mid(LocCGC.Value, 11, 1)
        End If
    End Sub

    ''' <summary>
    ''' Builds the branch address from EnderecoFilial, using the location codes and
    ''' LocnrEnderecoFilial that LeFilial must have set first.
    ''' </summary>
    Private Sub LeituraEnderecoFilial()
        locDsEnderecoFilial = " "
        locNmBairroFilial = " "
        locCdCepFilial = " "

        glbSQL = "SELECT * FROM EnderecoFilial where CdFilial = " & locCdFilial
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = False Then Exit Sub
        If snpWk.EOF = True Then Exit Sub

        ' The neighborhood is resolved by country, UF and municipality from LeFilial plus this
        ' row's cdBairro.
        locNmBairroFilial = ProcuraBairro(CStr(loccdpais), CStr(loccdUF), CStr(locCdMunicipio), CStr(snpWk("cdBairro").Value))

        locCdCepFilial = snpWk("cdCep").Value

        ' A postal code longer than five characters gets a hyphen after the fifth one, so
        ' "01310100" becomes "01310-100"; shorter values stay as they are.
        If Len6(locCdCepFilial) > 5 Then locCdCepFilial = Left(locCdCepFilial, 5) & "-" & Mid(locCdCepFilial, 6)

        locDsEnderecoFilial = Trim(snpWk("DsEndereco").Value) & " " & Format6(LocnrEnderecoFilial, "######")
        snpWk.Close()
    End Sub
    ''' <summary>
    ''' Alternative to LeituraEnderecoFilial: builds the address from the street-position row
    ''' matched by LeFilial's country, UF, municipality, street and segment codes, as street type,
    ''' street name and number.
    ''' </summary>
    Private Sub LeituraPosicaoLogrFilial()
        locDsEnderecoFilial = " "
        locNmBairroFilial = " "
        locCdCepFilial = " "
        glbSQL = "SELECT * FROM PosicaoLogradouro where cdPais = " & loccdpais & " and cdUF = " & loccdUF & " and cdMunicipio = " & locCdMunicipio & " and cdLogradouro = " & LocCdLogradouro & " and nrSegmento = " & LocNrSegmento
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = False Then Exit Sub
        If snpWk.EOF = True Then Exit Sub

        locNmBairroFilial = ProcuraBairro(CStr(loccdpais), CStr(loccdUF), CStr(locCdMunicipio), CStr(snpWk("cdBairro").Value))

        locCdCepFilial = snpWk("cdCep").Value

        locDsEnderecoFilial = ProcuraTpLogradouro(snpWk("cdTipoLogradouro").Value)
        locDsEnderecoFilial = locDsEnderecoFilial & " " & ProcuraLogradouro(CStr(loccdpais), CStr(loccdUF), CStr(locCdMunicipio), CStr(LocCdLogradouro))

        locDsEnderecoFilial = locDsEnderecoFilial & " " & Format6(LocnrEnderecoFilial, "######")

        If Len6(locCdCepFilial) > 5 Then locCdCepFilial = Left(locCdCepFilial, 5) & "-" & Mid(locCdCepFilial, 6)
    End Sub

    ''' <summary>
    ''' Returns the municipality name, or " " when nothing is found, and sets locUF to the state
    ''' abbreviation; Val turns non-numeric arguments into 0.
    ''' </summary>
    Private Function LeMunicipio(ByVal PPais As Object, ByVal PUF As Object, ByVal PM As Object) As Object
        LeMunicipio = " "
        locUF = " "

        glbSQL = "SELECT UnidadeFederacao.sgUF, municipio.* "
        glbSQL = glbSQL & " FROM Municipio,UnidadeFederacao"
        glbSQL = glbSQL & " WHERE Municipio.cdPais = UnidadeFederacao.cdPais"
        glbSQL = glbSQL & " AND Municipio.cdUF = UnidadeFederacao.cdUF"
        glbSQL = glbSQL & " AND Municipio.Cdpais = " & Val(PPais)
        glbSQL = glbSQL & " AND Municipio.cdUF = " & Val(PUF)
        glbSQL = glbSQL & " AND Municipio.cdMunicipio = " & Val(PM)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = False Then Exit Function
        If Not snpWk.EOF Then
            LeMunicipio = snpWk("nmMunicipio").Value
            locUF = snpWk("sgUF").Value
        End If
    End Function

    ''' <summary>
    ''' Loads the admission and termination dates for the global matricula and contract. Without a
    ''' valid termination date it stores a message and sets GlbDarExitSub to "S" so the caller can
    ''' stop.
    ''' </summary>
    Private Sub Ler_e_Consistir_Funcionario()
        LocDtAdmissao = ""
        locdtRescisao = ""

        glbSQL = "Select dtadmissao, dtRescisao from Funcionario where cdMatricula = " & glbCdMatricula & " and SqContrato = " & glbSqContrato
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpFuncionario) = False Then Exit Sub

        If Not snpFuncionario.EOF Then
            LocDtAdmissao = snpFuncionario("dtAdmissao").Value
            ' The termination date is copied only when it is a valid date, so a null keeps the
            ' empty string and triggers the check below.
            If IsDate6(snpFuncionario("dtRescisao").Value) Then locdtRescisao = snpFuncionario("dtRescisao").Value
        End If

        If Not IsDate6(locdtRescisao) Then
            locMensagem = "Funcionário não possui registro de rescisão!"
            GlbDarExitSub = "S"
        End If

        Exit Sub
    End Sub

    ''' <summary>
    ''' Puts the description of the current row's dismissal type in locDsMotivo, or " " when it is
    ''' not found.
    ''' </summary>
    Private Sub Letipo()
        locDsMotivo = " "
        glbSQL = "SELECT DsDesligamento FROM TipoDesligamento where CdDesligamento = " & SnpRelatorio("cdDesligamento").Value
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWk) = False Then Exit Sub
        If snpWk.EOF = True Then Exit Sub

        locDsMotivo = snpWk("DsDesligamento").Value

    End Sub

    ''' <summary>
    ''' Returns the form to its starting state before a new issue.
    ''' </summary>
    Private Sub LimpaForm()
        Me.mskNrVias.Text = "1"

        chkCC.Value = 0
        chkCC.Visible = False

        chkCargo.Value = 0
        chkCargo.Visible = False

        chkImprimeCarimbo.Value = 0

        ' Discards the issue entries collected before.
        ReDim locEmissao(0)

        trgmatricula.Rows = 0
        trgmatricula.Refresh(0)

        ' The grid is emptied and then given one blank row, so it always has a line ready for
        ' entry.
        Call IncluiNovaLinha()
        trgmatricula.Refresh(0)

        Me.trgDataControl.Clear()
        trgDataControl.Refresh(0)

        sbbButtonBar.Buttons("Imprime").Enabled = True

        mskCdTexto.Clear()
        mskCdTexto.Visible = False

        LocDsTexto = ""
        chkImprimeCarimbo.Visible = True
        chkImprimeCarimbo.Enabled = True

    End Sub

    ''' <summary>
    ''' Checks the text code. An unregistered code (empty description) shows a warning and sends
    ''' focus back without changing LocDsTexto; a valid one loads its full text into LocDsTexto.
    ''' Errors go to supTrataErro.
    ''' </summary>
    Public Sub mskCdTexto_Leave()
        Try
            If Not supValidaCampo(Me.mskCdTexto) Then Exit Sub
            If mskCdTexto.Text = "" Then Exit Sub

            Me.mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)

            If mskCdTexto.Description = "" Then
                Call supSMsgBox("Texto não cadastrado.", MsgBoxStyle.Exclamation)
                Call supVoltaCampo(Me.mskCdTexto)
                Exit Sub
            End If
            LocDsTexto = BuscaTexto(mskCdTexto.Text)

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
End Class
