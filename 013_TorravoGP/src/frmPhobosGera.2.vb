' Builds fixed-width, separator-delimited export lines from the company database: record type 02
' for companies, 07 for schedule detail and 06 for schedules. Each generator opens a snapshot
' query, loops over its rows and assembles one line in the shared field locRegistro, with a
' history key in locchave. When chkAtualizaMovimento is checked, that record type's history is
' cleared once, then each line is written to locNroArquivo and logged; otherwise each line goes to
' subGeraConformeHistoricoGeracao. LocTotalReg and locRegProcesso restart per generator, while
' LocTotalArq keeps accumulating across them. EscalaMensalSemanalPhobos parses schedule content
' and sets locRep, which GeraEscalaHoraria reads right after calling it.
Imports SULibrary
Imports VBLibrary

Partial Class frmPhobosGera
    Inherits frmBase

    Private Sub GeraEmpresa()
        Dim rsEmpresa As DAORecordset
        Dim rsEnderecoFilial As DAORecordset
        Dim rsMunicipio As DAORecordset
        Dim rsUF As DAORecordset

        ' Per-type counters restart here; LocTotalArq is not reset, so it counts lines across
        ' every generator that runs.
        LocTotalReg = 0
        locRegProcesso = 0

        glbSQL = "Select *"
        glbSQL = glbSQL & " From Empresa"  'Empresa
        ' If the query cannot be opened, nothing is generated for this record type.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsEmpresa) Then
            Exit Sub
        End If

        ' Type 2 history is cleared once, before the loop, so only the lines logged in this run
        ' remain in it.
        If chkAtualizaMovimento.Value = VBRUN.CheckBoxConstants.vbChecked Then
            subExcluiHistoricoRegistro(2)
        End If

        While Not rsEmpresa.EOF
            LocTotalReg = LocTotalReg + 1
            LocTotalArq = LocTotalArq + 1

            pnlAviso.Caption = "Aguarde...Gerando Empresa " & LocTotalReg & " de " & rsEmpresa.RecordCount

            '**** EMPRESA
            locRegistro = "02" & LocSeparador
            ' The company code is both the first data field and the history key for this line.
            locRegistro = locRegistro & Format6(rsEmpresa("cdEmpresa").Value, "@@@@@@@@@@", 0, 0) & LocSeparador 'Codigo da Empresa
            locchave = rsEmpresa("cdEmpresa").Value
            ' Text fields are cut with Mid and right-padded with spaces to a fixed width, e.g. a
            ' 12-character name gets 28 spaces to fill 40.
            locRegistro = locRegistro & Mid(rsEmpresa("nmEmpresa").Value, 1, 40) & Space(40 - Len6(Mid(rsEmpresa("nmEmpresa").Value, 1, 40))) & LocSeparador 'Nome da Empresa
            ' The same company name, cut to 20 characters, fills the nickname slot.
            locRegistro = locRegistro & Mid(rsEmpresa("nmEmpresa").Value, 1, 20) & Space(20 - Len6(Mid(rsEmpresa("nmEmpresa").Value, 1, 20))) & LocSeparador 'Apelido da Empresa

            locRegistro = locRegistro & Format6(rsEmpresa("nrInscricao").Value, "@@@@@@@@@@@@@@@@@@@@", 0, 0) & LocSeparador 'Inscricao Matriz da Empresa
            ' nrInscricao is written again, so the head-office and branch inscription slots always
            ' hold the same value.
            locRegistro = locRegistro & Format6(rsEmpresa("nrInscricao").Value, "@@@@@@@@@@@@@@@@@@@@", 0, 0) & LocSeparador 'Inscricao Filial da Empresa
            locRegistro = locRegistro & Mid(rsEmpresa("NmAtividadeEconomica").Value, 1, 30) & Space(30 - Len6(Mid(rsEmpresa("NmAtividadeEconomica").Value, 1, 30))) & LocSeparador 'Atividade economica

            '*** Endereco da Empresa
            glbSQL = "Select A.cdLogradouro, A.cdMunicipio, A.cdUF, A.cdPais, B.DsEndereco, B.cdCep, B.cdBairro"
            glbSQL = glbSQL & " From Filial A, ENDERECOFILIAL B"
            glbSQL = glbSQL & " Where"
            ' cdFilial is concatenated unquoted, so the query only works when it is numeric.
            glbSQL = glbSQL & " A.cdFilial = " & rsEmpresa("cdFilial").Value
            glbSQL = glbSQL & " AND A.cdFilial = B.cdFilial"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsEnderecoFilial) Then
                Exit Sub
            End If
            ' Without an address row, the Else branch writes blanks of the same widths (40, 30, 2,
            ' 9) so later fields keep their positions.
            If Not rsEnderecoFilial.EOF Then
                locRegistro = locRegistro & Mid(rsEnderecoFilial("DsEndereco").Value, 1, 40) & Space(40 - Len6(Mid(rsEnderecoFilial("DsEndereco").Value, 1, 40))) & LocSeparador 'Endereco

                '*** Selecao de Municipio
                glbSQL = "Select nmMunicipio From Municipio"
                ' The municipality is looked up by country, state and municipality code taken from
                ' the address row.
                glbSQL = glbSQL & " Where cdPais = " & rsEnderecoFilial("cdPais").Value
                glbSQL = glbSQL & " And cdUf = " & rsEnderecoFilial("cdUF").Value
                glbSQL = glbSQL & " And cdMunicipio = " & rsEnderecoFilial("cdMunicipio").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsMunicipio) Then
                    Exit Sub
                End If

                If Not rsMunicipio.EOF Then
                    ' A missing municipality gives 30 blanks, keeping the column width.
                    locRegistro = locRegistro & Mid(rsMunicipio("nmMunicipio").Value, 1, 30) & Space(30 - Len6(Mid(rsMunicipio("nmMunicipio").Value, 1, 30))) & LocSeparador 'Codigo do Municipio
                Else
                    locRegistro = locRegistro & Space(30) & LocSeparador 'Codigo do Municipio
                End If
                rsMunicipio.Close()
                '*** Selecao de UF
                glbSQL = "Select sgUF From UnidadeFederacao"
                glbSQL = glbSQL & " Where cdPais = " & rsEnderecoFilial("cdPais").Value
                glbSQL = glbSQL & " And cdUf = " & rsEnderecoFilial("cdUF").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsUF) Then
                    Exit Sub
                End If
                If Not rsUF.EOF Then
                    ' sgUF is appended as stored, with no padding; only the missing-state case is
                    ' forced to two spaces.
                    locRegistro = locRegistro & rsUF("sgUF").Value & LocSeparador 'Codigo UF
                Else
                    locRegistro = locRegistro & Space(2) & LocSeparador 'Codigo UF
                End If

                rsUF.Close()

                locRegistro = locRegistro & Format6(rsEnderecoFilial("cdCep").Value, "@@@@@@@@@", 0, 0) & LocSeparador 'Endereco

            Else 'Endereco conforme o projeto
                locRegistro = locRegistro & Space(40) & LocSeparador 'Endereco
                locRegistro = locRegistro & Space(30) & LocSeparador 'Codigo do Municipio
                locRegistro = locRegistro & Space(2) & LocSeparador 'Codigo UF
                locRegistro = locRegistro & Space(9) & LocSeparador 'Codigo do Ceps

            End If
            ' Closed after both branches, because a new address recordset is opened for every
            ' company.
            rsEnderecoFilial.Close()
            ' Every line ends with a blank block, a "0" field and the record type repeated, here
            ' "02".
            locRegistro = locRegistro & Space(24) & LocSeparador 'Numero de Identificacao de Escala

            locRegistro = locRegistro & "0" & LocSeparador
            locRegistro = locRegistro & "02"

            ' TiraEnter is called on the finished line before it is written or compared.
            TiraEnter()
            ' Checked: the line goes to the file and is logged in history; unchecked: it is passed
            ' to subGeraConformeHistoricoGeracao with the same type and key.
            If chkAtualizaMovimento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                FilePrintLine6(locNroArquivo, locRegistro)

                locRegProcesso = locRegProcesso + 1
                subGravaHistoricoGeracao(2, locchave, locRegistro)
            Else
                subGeraConformeHistoricoGeracao(2, locchave, locRegistro)
            End If

            rsEmpresa.MoveNext()
        End While
        rsEmpresa.Close()
    End Sub

    ''' <summary>
    ''' Emits one type 07 line per Escala row, in cdEscala order.
    ''' </summary>
    Private Sub GeraEscalaDetalhe()
        Dim rsTurno As DAORecordset

        LocTotalReg = 0
        locRegProcesso = 0

        glbSQL = "Select *"
        glbSQL = glbSQL & " From Escala"
        glbSQL = glbSQL & " Order By cdEscala"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsTurno) Then
            Exit Sub
        End If

        If chkAtualizaMovimento.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' Type 7 history is cleared once before the loop, as in the other generators.
            subExcluiHistoricoRegistro(7)
        End If

        While Not rsTurno.EOF

            LocTotalReg = LocTotalReg + 1
            LocTotalArq = LocTotalArq + 1

            pnlAviso.Caption = "Aguarde...Gerando Escala Detalhe " & LocTotalReg & " de " & rsTurno.RecordCount

            '**** Empregado Detalhe
            locRegistro = "07" & LocSeparador
            locRegistro = locRegistro & Format6(rsTurno("cdEscala").Value, "@@@", 0, 0) & LocSeparador 'Codigo da Escala
            locchave = rsTurno("cdEscala").Value
            ' The key is the concatenation of cdEscala, InHorario and cdEscala again, e.g. 5, 1
            ' and 5 give "515".
            locRegistro = locRegistro & Format6(rsTurno("InHorario").Value, "@@@", 0, 0) & LocSeparador 'Sequencia da Escala
            locchave = locchave & rsTurno("InHorario").Value
            ' This two-wide slot is filled from cdEscala, not from an employee field.
            locRegistro = locRegistro & Format6(rsTurno("cdEscala").Value, "@@", 0, 0) & LocSeparador 'Codigo Empregado
            locchave = locchave & rsTurno("cdEscala").Value
            ' locStatus is a shared field that this method never assigns.
            locRegistro = locRegistro & locStatus & LocSeparador
            locRegistro = locRegistro & Space(236) & LocSeparador
            locRegistro = locRegistro & "0" & LocSeparador
            locRegistro = locRegistro & "07"

            TiraEnter()
            If chkAtualizaMovimento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                FilePrintLine6(locNroArquivo, locRegistro)

                locRegProcesso = locRegProcesso + 1
                subGravaHistoricoGeracao(7, locchave, locRegistro)
            Else
                subGeraConformeHistoricoGeracao(7, locchave, locRegistro)
            End If

            rsTurno.MoveNext()
        End While
        rsTurno.Close()
    End Sub

    ''' <summary>
    ''' Emits one type 06 line per Escala row, combining the summed hours from
    ''' EscalaMensalSemanalPhobos with a date taken from the month before dtEscala.
    ''' </summary>
    Private Sub GeraEscalaHoraria()

        Dim rsEscala As DAORecordset

        Dim pescala As String = ""
        Dim ultdia As Short
        Dim ultdiaano As Short
        Dim ultdiames As Short
        Dim dthordtrab As Date
        Dim lodiasem As String = ""

        LocTotalReg = 0
        locRegProcesso = 0

        glbSQL = "Select *"
        glbSQL = glbSQL & " From Escala"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsEscala) Then
            Exit Sub
        End If

        If chkAtualizaMovimento.Value = VBRUN.CheckBoxConstants.vbChecked Then
            subExcluiHistoricoRegistro(6)
        End If

        While Not rsEscala.EOF

            LocTotalReg = LocTotalReg + 1
            LocTotalArq = LocTotalArq + 1

            pnlAviso.Caption = "Aguarde...Gerando Escala " & LocTotalReg & " de " & rsEscala.RecordCount

            locRegistro = "06" & LocSeparador
            locRegistro = locRegistro & Format6(rsEscala("cdEscala").Value, "@@@", 0, 0) & LocSeparador
            locchave = rsEscala("cdEscala").Value
            locRegistro = locRegistro & Mid(rsEscala("dsEscala").Value, 1, 40) & Space(40 - Len6(Mid(rsEscala("dsEscala").Value, 1, 40))) & LocSeparador

            ' Must run before the locRep check below, since it is the call that sets locRep;
            ' locRep is only assigned on an "R" day, so it otherwise keeps its last value.
            pescala = EscalaMensalSemanalPhobos(rsEscala("DsConteudo").Value, rsEscala("NrDias").Value)
            locRegistro = locRegistro & Format6(pescala, "@@@@@", 0, 0) & LocSeparador

            ' An empty locRep is written as "00:00"; otherwise the value (hours times 100) goes
            ' through the "00:00" mask.
            If Trim(locRep) = "" Then
                locRegistro = locRegistro & "00:00" & LocSeparador
            Else
                locRegistro = locRegistro & Format6(locRep, "00:00", 0, 0) & LocSeparador
            End If

            locRegistro = locRegistro & Format6(rsEscala("NrDias").Value, "@@", 0, 0) & LocSeparador


            ' Steps back one month from dtEscala; the loop below scans that month.
            dthordtrab = DateAdd6("m", -1, rsEscala("dtEscala").Value)

            ultdia = CalculaNrDiasMes(dthordtrab)

            ultdiames = Month(dthordtrab)

            ultdiaano = Year(dthordtrab)

            lodiasem = ""
            ' Collects the two-digit day numbers whose Weekday6 value with first-day argument 1 is
            ' "2", concatenated in order.
            For x = 1 To ultdia
                ' The date string is built in day/month/year order.
                dthordtrab = CDate6(x & "/" & ultdiames & "/" & ultdiaano)
                If CStr(Weekday6(dthordtrab, 1)) = "2" Then
                    lodiasem = lodiasem & Format6(CStr(x), "00", 0, 0)
                End If
            Next

            ' Keeps the last two characters, i.e. the last matching day: matches 05, 12, 19 and 26
            ' give "05121926" and then 26.
            ultdia = CShort(Mid(lodiasem, Len6(lodiasem) - 1, Len6(lodiasem)))

            dthordtrab = CDate6(ultdia & "/" & ultdiames & "/" & ultdiaano)

            ' That day, in the scanned month and year, is written as DDMMYYYY, e.g. 26022024.
            locRegistro = locRegistro & Format6(dthordtrab, "DDMMYYYY", 0, 0) & LocSeparador
            ' 182 blanks pad the line before the "0" field and the "06" trailer.
            locRegistro = locRegistro & Space(182) & LocSeparador
            locRegistro = locRegistro & "0" & LocSeparador
            locRegistro = locRegistro & "06"

            TiraEnter()
            If chkAtualizaMovimento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                FilePrintLine6(locNroArquivo, locRegistro)

                locRegProcesso = locRegProcesso + 1
                subGravaHistoricoGeracao(6, locchave, locRegistro)
            Else
                subGeraConformeHistoricoGeracao(6, locchave, locRegistro)
            End If

            rsEscala.MoveNext()
        End While
        rsEscala.Close()
    End Sub

    ''' <summary>
    ''' Reads pNrDias days of 33-character blocks from PDsConteudo and returns their summed hours,
    ''' skipping "R" days, as an "00:00"-masked string.
    ''' </summary>
    Function EscalaMensalSemanalPhobos(ByVal PDsConteudo As Object, ByVal pNrDias As Object) As String
        Dim lstrConteudo As String = ""

        Dim TEscala() As typEscala

        Dim lnrhoras As Double
        Dim ltotdia As Short
        Dim NrDiasEscala As Short

        Dim x As Short


        ' Define tamanho do array
        NrDiasEscala = pNrDias
        ' With zero days, the return value stays a single space.
        EscalaMensalSemanalPhobos = " "
        If NrDiasEscala = 0 Then
            ReDim TEscala(0)
        Else
            ' Indices 0 to NrDiasEscala are allocated; only 0 to NrDiasEscala - 1 are filled and
            ' summed.
            ReDim Preserve TEscala(NrDiasEscala)

            lstrConteudo = PDsConteudo
            For x = 1 To NrDiasEscala
                ' Day x occupies characters (x-1)*33+1 to x*33: day 2 starts at character 34.
                ' Blocks past the end of the content are skipped.
                If Mid(lstrConteudo, (x * 33) - 32, 33) <> "" Then
                    ' The block's first character selects the situation; unknown codes give an
                    ' empty situation, which still counts as a working day below.
                    Select Case Mid(lstrConteudo, (x * 33) - 32, 1)
                        Case "T" ' Trabalhado
                            TEscala(x - 1).cdSituacao = "Trabalhado"
                        Case "R" ' Repouso
                            TEscala(x - 1).cdSituacao = "Repouso"
                            ' A rest day stores its hours times 100 in the shared locRep, e.g.
                            ' "8.0000" becomes 800.
                            locRep = Format6(Mid(lstrConteudo, (x * 33) - 27, 7), "0.0000", 0, 0)
                            locRep = locRep * 100

                        Case "C" ' Folga Compensada
                            TEscala(x - 1).cdSituacao = "Compensado"
                        Case "N" ' Folga Geral
                            TEscala(x - 1).cdSituacao = "Não Trabalhado"
                        Case Else
                            TEscala(x - 1).cdSituacao = ""
                    End Select
                    With TEscala(x - 1)
                        ' Hours are the 7 characters from the block's sixth position, e.g.
                        ' characters 39 to 45 for day 2.
                        .nrHorasDiurnas = Format6(Mid(lstrConteudo, (x * 33) - 27, 7), "0.0000", 0, 0)
                    End With
                End If
            Next
            lnrhoras = 0
            ltotdia = 0

            ' Sums hours and counts days for every day whose situation is not "Repouso".
            For x = 0 To NrDiasEscala - 1
                If TEscala(x).cdSituacao <> "Repouso" Then
                    lnrhoras = lnrhoras + TEscala(x).nrHorasDiurnas
                    ltotdia = ltotdia + 1
                End If
            Next

            Format6((lnrhoras / ltotdia) * 30, "##0.00", 0, 0)
            ' The total is multiplied by 100 and masked, e.g. 16 hours becomes 1600 before the
            ' "00:00" mask is applied.
            EscalaMensalSemanalPhobos = Format6(CStr(lnrhoras * 100), "00:00", 0, 0)

        End If

        Return EscalaMensalSemanalPhobos
    End Function

End Class
