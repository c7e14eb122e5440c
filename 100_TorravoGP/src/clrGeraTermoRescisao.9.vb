' Helper routines of a form controller that prints termination documents. They load company,
' branch address, municipality, employee dates, dismissal reason and termination history into
' module-level fields used when the report is built, and they also manage a temporary table and
' reset the form and grid. Each reader first blanks its outputs, then runs glbSQL through
' supCreateRecordset into a shared recordset (snpWk, snpFuncionario or glbSnapShot). If the query
' fails it returns quietly, so callers see the defaults. Some readers depend on state set by
' others: LeituraEnderecoFilial uses locCdFilial from LeituraEmpresa, and Letipo and
' PreparaVariaveis read the current SnpRelatorio row.
Imports VBLibrary
Imports GP.DAO
Imports GP.Dominio
Imports Torravo.GP.Relatorios
Imports SULibrary
Imports SUControls


Partial Public Class clrGeraTermoRescisao
    Inherits SUControlador


#Region " Rotinas do Form "

    ''' <summary>
    ''' Reads the Empresa source by name rather than by a SELECT, and uses only its first row. It
    ''' formats nrInscricao according to tpInscricao: 1 and 4 get punctuation masks, while 2 and 3
    ''' get padded digits only.
    ''' </summary>
    Private Sub LeituraEmpresa()
        ' A single space, not an empty string, is the default, so the report gets non-empty fields
        ' when no row is found.
        LocNmEmpresa = " "
        locCdFilial = 0
        LocCGC.value = " "

        glbSQL = "Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, snpWk) Then Exit Sub

        If Not snpWk.EOF Then
            LocNmEmpresa = snpWk("nmEmpresa").value
            locCdFilial = snpWk("cdFilial").value
            If snpWk("tpInscricao").value = 1 Then
                ' Type 1 takes the raw value character by character without padding, so
                ' "12345678000190" becomes "12.345.678/0001-90". A shorter value produces shorter
                ' groups.
                LocCGC.value = Mid(snpWk("nrInscricao").value, 1, 1) + Mid(snpWk("nrInscricao").value, 2, 1) + "." + Mid(snpWk("nrInscricao").value, 3, 1) + Mid(snpWk("nrInscricao").value, 4, 1) + Mid(snpWk("nrInscricao").value, 5, 1) + "." + Mid(snpWk("nrInscricao").value, 6, 1) + Mid(snpWk("nrInscricao").value, 7, 1) + Mid(snpWk("nrInscricao").value, 8, 1) + "/" + Mid(snpWk("nrInscricao").value, 9, 1) + Mid(snpWk("nrInscricao").value, 10, 1) + Mid(snpWk("nrInscricao").value, 11, 1) + Mid(snpWk("nrInscricao").value, 12, 1) + "-" + Mid(snpWk("nrInscricao").value, 13, 1) + Mid(snpWk("nrInscricao").value, 14, 1)

            ElseIf snpWk("tpInscricao").value = 2 Then

                ' The value is passed through a 14-digit zero mask and then a 14-character @ mask,
                ' with no punctuation added.
                LocCGC.value = Format6(Format6(snpWk("nrInscricao").value, "00000000000000"), "@@@@@@@@@@@@@@")
            ElseIf snpWk("tpInscricao").value = 3 Then

                LocCGC.value = Format6(Format6(snpWk("nrInscricao").value, "00000000000000"), "@@@@@@@@@@@@@@")
            ElseIf snpWk("tpInscricao").value = 4 Then
                ' Type 4 is brought to 11 characters here before the punctuation mask is applied
                ' on the next line.
                LocCGC.value = Format6(Format6(snpWk("nrInscricao").value, "00000000000"), "@@@@@@@@@@@")
                ' The 11 characters are split as XXX.XXX.XXX-XX, so 12345678901 becomes
                ' 123.456.789-01.
                LocCGC.value = Mid(LocCGC.value, 1, 1) + Mid(LocCGC.value, 2, 1) + Mid(LocCGC.value, 3, 1) + "." + Mid(LocCGC.value, 4, 1) + Mid(LocCGC.value, 5, 1) + Mid(LocCGC.value, 6, 1) + "." + Mid(LocCGC.value, 7, 1) + Mid(LocCGC.value, 8, 1) + Mid(LocCGC.value, 9, 1) + "-" + Mid(LocCGC.value, 10, 1) + Mid(LocCGC.value, 11, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs locCdFilial from LeituraEmpresa; if the company was not found, that value is still 0.
    ''' The house number comes from LocnrEnderecoFilial rather than from the row, and the
    ''' neighbourhood lookup uses the country, state and municipality fields set elsewhere.
    ''' </summary>
    Private Sub LeituraEnderecoFilial()
        locDsEnderecoFilial = " "
        locNmBairroFilial = " "
        locCdCepFilial = " "
        glbSQL = "SELECT * FROM EnderecoFilial where CdFilial = " & locCdFilial
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, snpWk) Then Exit Sub
        If Not snpWk.EOF Then
            locNmBairroFilial = ProcuraBairro(loccdpais, loccdUF, locCdMunicipio, snpWk("cdBairro").value)
            locCdCepFilial = snpWk("cdCep").value
            ' A CEP longer than 5 characters gets a hyphen after the fifth: "12345678" becomes
            ' "12345-678". A CEP of 5 characters or fewer is left as it is.
            If Len6(locCdCepFilial) > 5 Then locCdCepFilial = Left(locCdCepFilial, 5) & "-" & Mid(locCdCepFilial, 6)
            locDsEnderecoFilial = Trim(snpWk("DsEndereco").value) & " " & Format6(LocnrEnderecoFilial, "######")
        End If
    End Sub

    ''' <summary>
    ''' Builds the branch address from a street segment instead: street type, then street name, then
    ''' number, separated by spaces. It uses LocCdLogradouro and LocNrSegmento, which must be set
    ''' beforehand.
    ''' </summary>
    Private Sub LeituraPosicaoLogrFilial()
        locDsEnderecoFilial = " "
        locNmBairroFilial = " "
        locCdCepFilial = " "
        glbSQL = "SELECT * FROM PosicaoLogradouro where cdPais = " & loccdpais & " and cdUF = " & loccdUF & " and cdMunicipio = " & locCdMunicipio & " and cdLogradouro = " & LocCdLogradouro & " and nrSegmento = " & LocNrSegmento
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, snpWk) Then Exit Sub
        If Not snpWk.EOF Then
            locNmBairroFilial = ProcuraBairro(loccdpais, loccdUF, locCdMunicipio, snpWk("cdBairro").value)
            locCdCepFilial = snpWk("cdCep").value
            locDsEnderecoFilial = ProcuraTpLogradouro(snpWk("cdTipoLogradouro").value)
            locDsEnderecoFilial &= " " & ProcuraLogradouro(loccdpais, loccdUF, locCdMunicipio, LocCdLogradouro)
            locDsEnderecoFilial &= " " & Format6(LocnrEnderecoFilial, "######")
            If Len6(locCdCepFilial) > 5 Then locCdCepFilial = Left(locCdCepFilial, 5) & "-" & Mid(locCdCepFilial, 6)
        End If
    End Sub

    ''' <summary>
    ''' Returns the municipality name, or " " when there is no match or the query fails. As a side
    ''' effect it sets locUF to the state abbreviation from the joined UnidadeFederacao row. With no
    ''' declared return type, the result is an Object.
    ''' </summary>
    Private Function LeMunicipio(ByVal PPais As Short, ByVal PUF As Short, ByVal PM As Double)
        LeMunicipio = " "
        locUF = " "
        glbSQL = "SELECT UnidadeFederacao.sgUF, municipio.* "
        glbSQL = glbSQL & " FROM Municipio,UnidadeFederacao"
        glbSQL = glbSQL & " WHERE Municipio.cdPais = UnidadeFederacao.cdPais"
        glbSQL = glbSQL & " AND Municipio.cdUF = UnidadeFederacao.cdUF"
        glbSQL = glbSQL & " AND Municipio.Cdpais = " & Val(PPais)
        glbSQL = glbSQL & " AND Municipio.cdUF = " & Val(PUF)
        glbSQL = glbSQL & " AND Municipio.cdMunicipio = " & Val(PM)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, snpWk) Then Exit Function
        If Not snpWk.EOF Then
            LeMunicipio = snpWk("nmMunicipio").value
            locUF = snpWk("sgUF").value
        End If
    End Function

    ''' <summary>
    ''' Loads admission and termination dates for the selected employee. A missing or invalid
    ''' termination date sets locMensagem and GlbDarExitSub = "S" for the caller to check.
    ''' </summary>
    Private Sub Ler_e_Consistir_Funcionario()
        LocDtAdmissao = ""
        locdtRescisao = ""
        glbSQL = "Select dtadmissao, dtRescisao from Funcionario where cdMatricula = " & glbCdMatricula & " and SqContrato = " & glbSqContrato
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, snpFuncionario) Then Exit Sub
        If Not snpFuncionario.EOF Then
            LocDtAdmissao = snpFuncionario("dtAdmissao").value
            ' dtRescisao is copied only when it is a valid date, so a null value leaves
            ' locdtRescisao as "".
            If IsDate6(snpFuncionario("dtRescisao").value) Then locdtRescisao = snpFuncionario("dtRescisao").value
        End If
        ' If the query itself failed, the sub has already exited, so this check and its flag are
        ' skipped.
        If Not IsDate6(locdtRescisao) Then
            locMensagem = "Funcionário não possui registro de rescisão!"
            GlbDarExitSub = "S"
        End If
    End Sub

    ''' <summary>
    ''' Resolves the dismissal reason in two steps. First it reads the code's own description from
    ''' TipoDesligamento. Then, where a mapping to the Homologanet motive table exists, the mapped
    ''' code and description replace it. If the first query fails, the second query never runs.
    ''' </summary>
    Private Sub Letipo()
        locDsMotivo = " "
        locCdMotivo = " "


        glbSQL = "SELECT CdDesligamento, DsDesligamento FROM TipoDesligamento where CdDesligamento = " & SnpRelatorio("cdDesligamento").value
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, snpWk) Then Exit Sub
        If Not snpWk.EOF Then
            locDsMotivo = snpWk("DsDesligamento").value
            locCdMotivo = snpWk("cdDesligamento").value
        End If

        glbSQL = "select DH.* from DeParaDesligamentoHomologanet DP, MotivoDesligamentoHomologanet DH " &
            " WHERE DH.cdMotivoDesligamento = DP.CdMotivoDesligamento" &
            " AND DP.CdDesligamento = " & SnpRelatorio("cdDesligamento").value

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, snpWk) Then Exit Sub
        If Not snpWk.EOF Then
            locDsMotivo = snpWk("DscMotivoDesligamento").value
            locCdMotivo = snpWk("cdMotivoDesligamento").value
        End If


    End Sub

    ''' <summary>
    ''' Restores form defaults: 2 TRCT copies and 4 each for acquittance and homologation, an empty
    ''' grid holding one new line, all checkboxes off except chkUtilizarStimulsoft, and the print
    ''' and clear buttons enabled.
    ''' </summary>
    Private Sub LimpaForm()
        mskNrViasTRCT.Text = "2"
        mskNrViasQuitacao.Text = "4"
        mskNrViasHomo.Text = "4"


        ' ReDim to 0 leaves a single element at index 0 instead of an empty array.
        ReDim locEmissao(0)
        trgmatricula.Rows = 0
        trgmatricula.Refresh(0)

        Call IncluiNovaLinha()

        trgmatricula.Refresh(0)

        trgDataControl.Clear()
        trgDataControl.Refresh(0)

        CboTipoCalculo.ListIndex = 0
        ChkTermoHomo.Value = 0
        ChkTermoQuitacao.Value = 0
        ChkTermoRescisao.Value = 0
        chkImprimeTudo.Value = 0
        sbbButtonBar.Buttons("Imprime").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        chkUtilizarStimulsoft.Value = 1
    End Sub

    Public Sub mskNrViasTRCT_Enter()
        Try
            ' Refills the default of 2 copies when the field is entered empty; any error goes to
            ' supTrataErro.
            If mskNrViasTRCT.Text = "" Then mskNrViasTRCT.Text = "2"
        Catch
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskNrViasTRCT_Leave()
        Try
            Call supCampoPreenchido(mskNrViasTRCT)
        Catch
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Takes matricula, contract and dates from the current SnpRelatorio row. When a
    ''' HistoricoRescisao record exists, its dates override these, and its null contract type or
    ''' alimony percentages become 0. If the history query fails, the sub exits before locTpCalculo
    ''' and locdtFichaRescisao are set.
    ''' </summary>
    Private Sub PreparaVariaveis()
        LoccdMatricula = SnpRelatorio("cdMatricula").value
        locSqcontrato = SnpRelatorio("Sqcontrato").value

        locDtTermoRescisao = SnpRelatorio("dtRescisao").value
        ' Unlike locDtTermoRescisao, the emission date is assigned only when dtRescisao is not
        ' null.
        If Not IsNull(SnpRelatorio("dtRescisao").value) Then LocDtEmissaoTermo = SnpRelatorio("dtRescisao").value


        glbSQL = "Select * from HistoricoRescisao"
        glbSQL &= " Where cdMatricula = " & SnpRelatorio("cdMatricula").value
        glbSQL &= " and sqContrato = " & SnpRelatorio("Sqcontrato").value
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            locDtTermoRescisao = glbSnapShot("dtTermoRescisao").value
            LocDtEmissaoTermo = glbSnapShot("DtEmissaoTermo").value
            locdtRescisao = glbSnapShot("dtRescisao").value
            If IsNull(glbSnapShot("CdTipoContrato").value) Then
                locCdTipoContrato = 0
            Else
                locCdTipoContrato = glbSnapShot("CdTipoContrato").value
            End If

            If IsNull(glbSnapShot("PerPensaoAlimenticiaFGTS").value) Then
                locPerPensaoAlimenticiaFGTS = 0
            Else
                locPerPensaoAlimenticiaFGTS = glbSnapShot("PerPensaoAlimenticiaFGTS").value
            End If
            If IsNull(glbSnapShot("PerPensaoAlimenticiaTRCT").value) Then
                locPerPensaoAlimenticiaTRCT = 0
            Else
                locPerPensaoAlimenticiaTRCT = glbSnapShot("PerPensaoAlimenticiaTRCT").value
            End If

            GlfnrPeriodosvencidos = glbSnapShot("nrPeriodosVencidos").value
        End If

        glbSnapShot.Close()


        ' Only the exact text "Rescisão" gives calculation type 1; any other text, including an
        ' empty one, gives 2.
        Select Case CboTipoCalculo.Text
            Case "Rescisão"
                locTpCalculo = 1
            Case Else
                locTpCalculo = 2
        End Select

        ' The ficha date is the first day of dtAte's month, so a dtAte of 15/03/YYYY gives
        ' "01/03/YYYY". Without dtAte, glbDtRef is used formatted as dd/mm/yyyy.
        If dadosSelecaoFuncionario.dtAte <> "" Then
            locdtFichaRescisao = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
        Else
            locdtFichaRescisao = Format6(glbDtRef, "dd/mm/yyyy")
        End If

    End Sub

    ''' <summary>
    ''' Returns -1 on success, and 0 when either the table or the index creation fails. The error
    ''' handler also sets 0 and resumes at the next line.
    ''' </summary>
    Private Function TabelaTempCria() As Short

        TabelaTempCria = -1

        On Error GoTo TabelaTempCriaErro

        glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL, "
        glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[nmFuncionario] [varchar] (" & 60 & ") NOT NULL,"
        glbSQL = glbSQL & "[dsSituacao] [varchar] (50) NOT NULL,"
        glbSQL = glbSQL & "[dscor] [varchar] (50) NOT NULL)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
            TabelaTempCria = 0
            Exit Function
        End If

        ' This is reached only after the table was created. The primary index on (cdMatricula,
        ' sqContrato) rejects duplicate matricula and contract pairs.
        glbSQL = "CREATE INDEX PrimaryKey" & locNomeTabela & " ON " & locNomeTabela & " (cdMatricula,sqContrato) WITH PRIMARY"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then TabelaTempCria = 0

        Exit Function

TabelaTempCriaErro:
        TabelaTempCria = 0
        Resume Next
    End Function

    Private Sub TabelaTempDestroi()

        '+------------------------------------------------------------
        '+ Destruindo a Tabela Temporária
        '+------------------------------------------------------------


        glbSQL = "Drop Table " & locNomeTabela

        ' The outcome of the drop is not reported to callers; both branches simply end the sub.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then Exit Sub


    End Sub


#End Region

#Region " Rotinas dos Grids "

    ''' <summary>
    ''' Delegates row-change handling of the matricula grid to supTGRowChange, with errors routed to
    ''' supTrataErro.
    ''' </summary>
    Public Sub trgMatricula_RowChange() Handles trgmatricula.RowChange
        Try
            supTGRowChange(trgmatricula)
        Catch
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

#End Region

End Class
