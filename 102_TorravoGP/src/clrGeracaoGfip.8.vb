' Loads employer, branch, job and installation settings from the company database into the class's
' loc/Loc fields, and switches a form's controls on or off. Every query is built in the shared
' glbSQL and run through supCreateRecordset; calls that pass no recordset argument are read back
' through the shared glbSnapShot. When a query fails, the method exits early and its fields keep
' their defaults or previous values. BuscaInstalacao filters on locInscricao and BuscaDataPagto13
' on locDtCompetencia, so those fields must be filled before these methods run.
Option Explicit On
Imports SULibrary
Imports VBLibrary
Partial Public Class clrGeracaoGfip
    Inherits SUControlador

    ''' <summary>
    ''' A parAcao of 0 enables every control in Controls6, and any other value disables them all. An
    ''' empty collection makes the loop run zero times.
    ''' </summary>
    Public Sub HabilitaDesabilitaCampo(ByVal parTela As VB6Form, ByVal parAcao As Object)
        Dim cont As Short

        For cont = 0 To parTela.Controls6.Count - 1
            If parAcao = 0 Then
                parTela.Controls6(cont).Enabled = True
            Else
                parTela.Controls6(cont).Enabled = False
            End If
        Next cont
    End Sub

    ''' <summary>
    ''' Returns the job's CBO group code padded to five digits, so 2124 becomes "02124". If the
    ''' query fails or finds no row, it returns a single space.
    ''' </summary>
    Private Function BuscaCBOEmpresa(ByVal pCargo) As String
        Dim tGrupoCBO As String

        tGrupoCBO = " "
        glbSQL = "select CdGrupoCboCargo, CdCboCargo from Cargo where cdCargo = " & pCargo
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' Resets the mouse pointer to default before giving up, so the screen is not left
            ' showing a busy cursor.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            BuscaCBOEmpresa = tGrupoCBO
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            tGrupoCBO = VB6Methods.Format6(glbSnapShot("cdGrupoCboCargo").Value, "00000", 0, 0)
            glbSnapShot.Close()
        End If
        BuscaCBOEmpresa = tGrupoCBO
    End Function

    ''' <summary>
    ''' Fills phone, state, city, name, centralisation, activity, inscription and address fields for
    ''' branch PFilial. The address comes either from the structured street tables or from the
    ''' free-text branch address, depending on the branch's logradouro code.
    ''' </summary>
    Private Sub BuscaDadosEmpresa(ByVal PFilial)
        Dim SnpEmpresa As DAORecordset

        glbSQL = "SELECT Filial.NrFone, Filial.CdUF, Filial.CdPais, Filial.CdMunicipio, Filial.NmFilial, Empresa.TpRecolhimentoFGTS, "
        glbSQL = glbSQL & "Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, "
        glbSQL = glbSQL & "Empresa.CdAtividadeEconomica, Empresa.TpInscricao, Filial.NrContaFGTS, Filial.CdLogradouro, Empresa.CdFilialRecFGTS "
        glbSQL = glbSQL & " FROM Filial, Empresa WHERE Filial.CdFilial = " & PFilial
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpEmpresa) Then
            Exit Sub
        End If
        If Not SnpEmpresa.EOF Then
            ' The edited phone is placed in glbItemSelect, and the next two supRetiraRetorno calls
            ' are read as DDD and then number, so their order must be kept.
            glbItemSelect = CStr(funEditaTelefoneFax(SnpEmpresa("NrFone").Value))
            LocDDD = supRetiraRetorno()
            LocFone = supRetiraRetorno()

            ' As with the phone, the UF lookup result goes through glbItemSelect and is taken back
            ' out with supRetiraRetorno.
            glbItemSelect = ProcuraUF(SnpEmpresa("cdPais").Value, SnpEmpresa("cdUF").Value)
            locUF = supRetiraRetorno()
            LocCidade = ProcuraMunicipio(SnpEmpresa("cdPais").Value, SnpEmpresa("cdUF").Value, SnpEmpresa("cdMunicipio").Value)
            locNmEmpresa = SnpEmpresa("NmFilial").Value
            LocCdCentralizacao.Value = SnpEmpresa("TpRecolhimentoFGTS").Value
            ' Inscription types 1 to 3 are padded to 14 digits and type 4 to 11 digits. Any other
            ' type leaves locInscricao unchanged.
            Select Case SnpEmpresa("tpInscricao").Value
                Case 1
                    locInscricao = VB6Methods.Format6(SnpEmpresa("NrInscricaoEmpresa").Value, "00000000000000", 0, 0)
                Case 2
                    locInscricao = VB6Methods.Format6(SnpEmpresa("NrInscricaoEmpresa").Value, "00000000000000", 0, 0)
                Case 3
                    locInscricao = VB6Methods.Format6(SnpEmpresa("NrInscricaoEmpresa").Value, "00000000000000", 0, 0)
                Case 4
                    locInscricao = VB6Methods.Format6(SnpEmpresa("NrInscricaoEmpresa").Value, "00000000000", 0, 0)
            End Select
            LocCdAtividade.Value = SnpEmpresa("CdAtividadeEconomica").Value
            locTpInscricao = SnpEmpresa("tpInscricao").Value
            ' Joins the first 8 digits of the 14-digit company number with the first six
            ' characters of the branch number padded to 6. For example, company 12345678000199 and
            ' branch 199 give "12345678" plus "000199".
            locInscricaoFilial = Mid(VB6Methods.Format6(SnpEmpresa("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(SnpEmpresa("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0)
            LocNrContaFgts = SnpEmpresa("NrContaFgts").Value
            ' A positive logradouro code selects the structured address query. Otherwise the
            ' free-text EnderecoFilial row is used.
            If SnpEmpresa("cdLogradouro").Value > 0 Then
                ' The recordset is closed before SnpEmpresa is reused for the address query.
                SnpEmpresa.Close()
                glbSQL = "SELECT Logradouro.nmLogradouro, Logradouro.naLogradouro, nmTipoLogradouro, "
                glbSQL = glbSQL & " PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP, "
                glbSQL = glbSQL & " Bairro.nmBairro, Filial.cdPais, Filial.cdUF, Filial.cdUF, "
                glbSQL = glbSQL & " Filial.cdUF, Filial.cdUF, Filial.cdUF, Filial.cdUF, Filial.cdUF, "
                glbSQL = glbSQL & " Filial.cdUF, Filial.NrEndereco"
                glbSQL = glbSQL & " FROM Filial, PosicaoLogradouro, Bairro, Logradouro, TipoLogradouro "
                glbSQL = glbSQL & " Where Filial.cdPais = PosicaoLogradouro.cdPais"
                glbSQL = glbSQL & " AND Filial.cdUF = PosicaoLogradouro.cdUF"
                glbSQL = glbSQL & " AND Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio"
                glbSQL = glbSQL & " AND Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro"
                glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND Filial.cdUF = Bairro.cdUF"
                glbSQL = glbSQL & " AND Filial.CdMunicipio = Bairro.cdMunicipio"
                glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND Filial.cdPais = Logradouro.cdPais"
                glbSQL = glbSQL & " AND Filial.cdUF = Logradouro.cdUF"
                glbSQL = glbSQL & " AND Filial.CdMunicipio = Logradouro.cdMunicipio"
                glbSQL = glbSQL & " AND Filial.CdLogradouro = Logradouro.cdLogradouro"
                glbSQL = glbSQL & " AND PosicaoLogradouro.cdTipoLogradouro = TipoLogradouro.cdTipoLogradouro"
                glbSQL = glbSQL & " AND Filial.CdFilial = " & PFilial
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpEmpresa) Then
                    Exit Sub
                End If
                ' The full street name is used only while the trimmed name length plus the number
                ' length stays under 50, ignoring the joining space. A 45-character name with
                ' number "1234" gives 49 and keeps the full name, while 47 gives 51 and switches
                ' to the abbreviated naLogradouro.
                If VB6Methods.Len6(Trim(SnpEmpresa("NmLogradouro").Value)) + VB6Methods.Len6(SnpEmpresa("NrEndereco").Value) < 50 Then
                    LocEndereco = SnpEmpresa("NmLogradouro").Value & " " & SnpEmpresa("NrEndereco").Value
                Else
                    LocEndereco = SnpEmpresa("NaLogradouro").Value & " " & SnpEmpresa("NrEndereco").Value
                End If
                LocCep = SnpEmpresa("cdCep").Value
                LocBairro = SnpEmpresa("NmBairro").Value
            Else
                SnpEmpresa.Close()
                glbSQL = " SELECT EnderecoFilial.dsEndereco, EnderecoFilial.cdCep, "
                glbSQL = glbSQL & " Bairro.nmBairro"
                glbSQL = glbSQL & " FROM Filial, EnderecoFilial, Bairro"
                glbSQL = glbSQL & " Where Filial.CdFilial = EnderecoFilial.CdFilial"
                glbSQL = glbSQL & " AND Filial.CdMunicipio = Bairro.cdMunicipio"
                glbSQL = glbSQL & " AND Filial.cdUF = Bairro.cdUF"
                glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND EnderecoFilial.cdBairro = Bairro.cdBairro"
                glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
                glbSQL = glbSQL & " AND Filial.CdFilial = " & PFilial
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpEmpresa) Then
                    Exit Sub
                End If
                ' If no free-text address row is found, LocEndereco, LocCep and LocBairro keep
                ' their previous values.
                If Not SnpEmpresa.EOF Then
                    LocEndereco = SnpEmpresa("DsEndereco").Value
                    LocCep = SnpEmpresa("cdCep").Value
                    LocBairro = SnpEmpresa("NmBairro").Value
                End If
            End If
        End If
        ' Closes whichever recordset SnpEmpresa last held: the first query's when no branch row
        ' was found, or the address query's otherwise.
        SnpEmpresa.Close()
    End Sub

    ''' <summary>
    ''' Returns the most recent payment date for items 1013 or 1245 with tpCalculo 6 in the calendar
    ''' year of locDtCompetencia. It returns an empty string when the query fails or finds nothing.
    ''' </summary>
    Private Function BuscaDataPagto13(ByVal PcdMatricula, ByVal pSqContrato) As String
        Dim SnpFicha As DAORecordset
        Dim tDataPagto As String

        tDataPagto = ""
        glbSQL = " SELECT DISTINCT dtPagamento FROM FichaFinanceira"
        glbSQL = glbSQL & " WHERE cdVerba in(1013,1245)"
        ' A PcdMatricula of zero or less skips the employee and contract filter, so the search
        ' covers all employees.
        If PcdMatricula > 0 Then
            glbSQL = glbSQL & " AND cdMatricula = " & PcdMatricula
            glbSQL = glbSQL & " AND sqContrato = " & pSqContrato
        End If
        glbSQL = glbSQL & " AND tpCalculo = 6"
        glbSQL = glbSQL & " AND YEAR(dtCompetencia) = " & Year(locDtCompetencia)
        ' Descending order puts the latest date first, which is the only row read.
        glbSQL = glbSQL & " ORDER BY dtPagamento DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpFicha) Then
            BuscaDataPagto13 = tDataPagto
            Exit Function
        End If
        If Not SnpFicha.EOF Then
            tDataPagto = SnpFicha("DtPagamento").Value
        End If
        SnpFicha.Close()
        BuscaDataPagto13 = tDataPagto
    End Function

    ''' <summary>
    ''' LocNaoTransita13Folha is reset to False up front. LocTotalizaFilial is reset only when
    ''' Instalacao13Salario has a row; otherwise it keeps its previous value.
    ''' </summary>
    Private Sub BuscaInstalacao()
        LocNaoTransita13Folha = False
        glbSQL = "Select * from Instalacao13Salario "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF() Then
            LocNaoTransita13Folha = glbSnapShot("inNaoTransita13Folha").Value
            glbSnapShot.Close()
            LocTotalizaFilial = False
            glbSQL = "SELECT TOP 1 * FROM instalacaoFPAS"
            ' Chr(34) wraps the N in double quotes inside the SQL text.
            glbSQL = glbSQL & " where TpAtividade = " & Chr(34) & "N" & Chr(34)
            ' CDbl turns the zero-padded locInscricao into a plain number, dropping leading zeros.
            ' A non-numeric locInscricao makes the conversion raise an error.
            glbSQL = glbSQL + " AND (nrInscricao = " & CDbl(locInscricao) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF() Then
                ' A payment indicator of "G" turns branch totalling off, and any other value turns
                ' it on.
                LocTotalizaFilial = If(glbSnapShot("inPagamento").Value = "G", False, True)
                glbSnapShot.Close()
            End If
        End If
    End Sub

End Class
