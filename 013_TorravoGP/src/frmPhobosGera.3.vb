' Builds the fixed-layout text records of an export file, one method per record type: 01 for
' positions, 03 for locations or functional-indicator sequences, 05 for work schedules and 09 for
' absences. Each method opens a snapshot recordset through supCreateRecordset and appends fields
' separated by LocSeparador into the shared locRegistro, while building a comparison key in
' locchave. When chkAtualizaMovimento is checked, each record is written to the open file
' locNroArquivo and saved to the generation history under its type number; otherwise the record
' and key go to subGeraConformeHistoricoGeracao. LocTotalArq keeps growing across every method,
' while most methods reset LocTotalReg and locRegProcesso first.
Imports System.Data.SqlClient
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports ClassEscrita

Partial Class frmPhobosGera
    Inherits frmBase

    ''' <summary>
    ''' Emits one type-09 record for each absence of a single employee contract. It neither resets
    ''' the counters nor clears type-9 history, so the caller can run it once per employee and the
    ''' counts keep adding up.
    ''' </summary>
    Private Sub GeraFaltas(PcdMatricula As Integer, PsqContrato As Short)

        Dim snpFaltas As VBLibrary.DAORecordset

        glbSQL = "Select * From MovimentoFrequencia"
        glbSQL = glbSQL & " Where (CdMatricula=" & PcdMatricula
        glbSQL = glbSQL & "    and SqContrato=" & PsqContrato & ")"
        ' The four clauses select every absence whose period overlaps dtDe..dtAte. For example,
        ' with a March range, a leave from 15/02 to 10/04 fails the first three clauses and is
        ' kept only by the last one. Dates use mm/dd/yyyy between # delimiters, the Jet SQL date
        ' literal form.
        glbSQL = glbSQL & " and ((DtInicio Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (DtFim Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (DtFim is null and DtInicio <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (DtFim >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and DtInicio <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#))"
        glbSQL = glbSQL & " and cdAusencia in"
        ' Only absence codes listed in PhobosFaltas are exported.
        glbSQL = glbSQL & " (SELECT cdFalta FROM PhobosFaltas)"

        ' If the query cannot be opened, nothing is written for this employee.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFaltas) Then
            Return
        End If

        Do Until snpFaltas.EOF

            LocTotalArq = LocTotalArq + 1

            LocTotalReg = LocTotalReg + 1

            locRegistro = "09" & LocSeparador

            ' When funUtilizaMatriculaSequencia is true, the employee field is the matricula
            ' followed by the contract as two digits, so 1234 with contract 1 becomes "123401",
            ' right-aligned in 10 characters by the @ mask. The key concatenates the contract
            ' without padding, giving "12341".
            If funUtilizaMatriculaSequencia() Then
                'Numero da Matricula + sequencia
                locRegistro = locRegistro & Format6(PcdMatricula & Format6(PsqContrato, "00"), "@@@@@@@@@@") & LocSeparador
                locchave = CType(PcdMatricula & PsqContrato, String)
            Else
                locRegistro = locRegistro & Format6(PcdMatricula, "@@@@@@@@@@") & LocSeparador
                locchave = CType(PcdMatricula, String)
            End If


            ' A missing start date becomes twelve zeros, which keeps the DDMMYYYYHHmm field at its
            ' 12-character width.
            If IsDate6(snpFaltas("dtInicio").Value) Then
                locRegistro = locRegistro & Format6(snpFaltas("dtInicio").Value, "DDMMYYYYHHmm") & LocSeparador
            Else
                locRegistro = locRegistro & "000000000000" & LocSeparador
            End If

            ' The key takes the raw dtInicio value converted to text, not the formatted field.
            locchave = locchave & snpFaltas("dtInicio").Value


            If IsDate6(snpFaltas("dtFim").Value) Then
                locRegistro = locRegistro & Format6(snpFaltas("dtFim").Value, "DDMMYYYYHHmm") & LocSeparador
            Else
                locRegistro = locRegistro & "000000000000" & LocSeparador
            End If

            ' Maps the internal absence code to cdFaltaPhobos. If no mapping row exists, both the
            ' record and the key get 10 blanks. If the lookup query fails, the jump to SaiFaltas
            ' abandons the remaining absences.
            glbSQL = "Select cdFaltaPhobos From Phobos2TipoFaltas"
            glbSQL = glbSQL & " Where cdFalta = " & snpFaltas("CdAusencia").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                GoTo SaiFaltas
            End If

            If snpWork.EOF Then
                locRegistro = locRegistro & Space(10) & LocSeparador
                locchave = locchave & "          "
            Else
                locRegistro = locRegistro & Format6(snpWork("cdFaltaPhobos").Value, "@@@@@@@@@@") & LocSeparador
                locchave = locchave & snpWork("cdFaltaPhobos").Value
            End If

            ' Fixed trailing layout: 0, six blanks, 0, 194 blanks, and the record type repeated as
            ' the last field.
            locRegistro = locRegistro & 0 & LocSeparador
            locRegistro = locRegistro & Space(6) & LocSeparador
            locRegistro = locRegistro & 0 & LocSeparador
            locRegistro = locRegistro & Space(194) & LocSeparador
            locRegistro = locRegistro & "09"

            ' Runs on the finished record before it is output or compared.
            TiraEnter()

            ' With updating on, the line is printed, counted in locRegProcesso and stored as
            ' history type 9 under locchave. Otherwise nothing is printed here, and the record is
            ' handed to subGeraConformeHistoricoGeracao with the same type and key.
            If chkAtualizaMovimento.Value = 1 Then
                FilePrintLine6(locNroArquivo, locRegistro)

                locRegProcesso = locRegProcesso + 1

                subGravaHistoricoGeracao(9, locchave, locRegistro)
            Else
                subGeraConformeHistoricoGeracao(9, locchave, locRegistro)
            End If

            snpFaltas.MoveNext()

        Loop
SaiFaltas:
    End Sub

    ''' <summary>
    ''' Emits one type-05 record per Horario row. When updating, it first clears type-5 history so
    ''' only this run's records remain to compare against.
    ''' </summary>
    Private Sub GeraHorario()

        Dim totalhoras As Double

        Dim snpHorario As DAORecordset

        LocTotalReg = 0
        locRegProcesso = 0

        glbSQL = "Select * From Horario"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpHorario) Then
            Return
        End If

        'Aguarde...Inicializando arquivo de comparação 5
        If chkAtualizaMovimento.Value = 1 Then
            subExcluiHistoricoRegistro(5)
        End If

        Do Until snpHorario.EOF

            LocTotalReg = LocTotalReg + 1

            LocTotalArq = LocTotalArq + 1

            ' The progress text uses RecordCount as the total.
            pnlAviso.Caption = "Aguarde...Gerando Horário " & LocTotalReg & " de " & snpHorario.RecordCount

            locRegistro = "05" & LocSeparador
            locRegistro = locRegistro & Format6(snpHorario("cdHorario").Value, "@@@") & LocSeparador
            locchave = CType(snpHorario("cdHorario").Value, String)
            ' The description is cut to 30 characters and right-padded with spaces to exactly 30;
            ' "Comercial" (9 characters) gets 21 spaces.
            locRegistro = locRegistro & Mid(snpHorario("dsHorario").Value, 1, 30) & Space(30 - Len6(Mid(snpHorario("dsHorario").Value, 1, 30))) & LocSeparador
            ' Each of the four schedule times is followed by two empty 5-character slots.
            locRegistro = locRegistro & Format6(snpHorario("HrEntrada").Value, "00:00") & LocSeparador
            locRegistro = locRegistro & "     " & LocSeparador
            locRegistro = locRegistro & "     " & LocSeparador
            locRegistro = locRegistro & Format6(snpHorario("HrInicioIntervalo").Value, "00:00") & LocSeparador
            locRegistro = locRegistro & "     " & LocSeparador
            locRegistro = locRegistro & "     " & LocSeparador
            locRegistro = locRegistro & Format6(snpHorario("HrFimIntervalo").Value, "00:00") & LocSeparador
            locRegistro = locRegistro & "     " & LocSeparador
            locRegistro = locRegistro & "     " & LocSeparador
            locRegistro = locRegistro & Format6(snpHorario("HrSaida").Value, "00:00") & LocSeparador
            locRegistro = locRegistro & "     " & LocSeparador
            locRegistro = locRegistro & "     " & LocSeparador
            ' These four values come from form-level fields, not from the row, so every schedule
            ' record repeats them.
            locRegistro = locRegistro & locHorEntrada & LocSeparador
            locRegistro = locRegistro & locHorAlmoco & LocSeparador
            locRegistro = locRegistro & locHorRetorno & LocSeparador
            locRegistro = locRegistro & locHorSaida & LocSeparador

            ' The total is the sum of the daytime, night-time and both exceeding-hours columns,
            ' written with the "00:00" mask. locTipoHorario is also shared by all rows.
            totalhoras = snpHorario("nrHorasDiurnas").Value + snpHorario("nrHorasNoturnas").Value + snpHorario("nrHorasDiurnasExcede").Value + snpHorario("nrhorasNoturnasExcede").Value
            locRegistro = locRegistro & Format6(totalhoras, "00:00") & LocSeparador
            locRegistro = locRegistro & locTipoHorario & LocSeparador

            ' 142 blanks, a fixed "0", then the type code closes the record.
            locRegistro = locRegistro & Space(142) & LocSeparador
            locRegistro = locRegistro & "0" & LocSeparador
            locRegistro = locRegistro & "05"

            TiraEnter()

            If chkAtualizaMovimento.Value = 1 Then
                FilePrintLine6(locNroArquivo, locRegistro)

                locRegProcesso = locRegProcesso + 1

                subGravaHistoricoGeracao(5, locchave, locRegistro)
            Else
                subGeraConformeHistoricoGeracao(5, locchave, locRegistro)
            End If

            snpHorario.MoveNext()

        Loop

        snpHorario.Close()

    End Sub

    ''' <summary>
    ''' Emits one type-03 record per Local row and clears type-3 history first when updating.
    ''' </summary>
    Private Sub GeraLocal()

        Dim snpLocal As DAORecordset

        LocTotalReg = 0
        locRegProcesso = 0
        glbSQL = "Select * From Local"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpLocal) Then
            Return
        End If

        'Aguarde...Inicializando arquivo de comparação 3
        If chkAtualizaMovimento.Value = 1 Then
            subExcluiHistoricoRegistro(3)
        End If

        Do Until snpLocal.EOF

            LocTotalReg = LocTotalReg + 1

            LocTotalArq = LocTotalArq + 1

            pnlAviso.Caption = "Aguarde... Gerando Local " & LocTotalReg & " de " & snpLocal.RecordCount

            locRegistro = "03" & LocSeparador
            ' The code is right-aligned in 10 characters. The key uses the unpadded code text.
            locRegistro = locRegistro & Format6(snpLocal("cdlocal").Value, "@@@@@@@@@@") & LocSeparador
            locchave = CType(snpLocal("cdlocal").Value, String)
            ' The description is truncated or space-padded to exactly 30 characters.
            locRegistro = locRegistro & Mid(snpLocal("dsLocal").Value, 1, 30) & Space(30 - Len6(Mid(snpLocal("dsLocal").Value, 1, 30))) & LocSeparador
            ' A fixed "00000" field, 200 blanks and a "0" follow the description.
            locRegistro = locRegistro & "00000" & LocSeparador
            locRegistro = locRegistro & Space(200) & LocSeparador
            locRegistro = locRegistro & "0" & LocSeparador
            locRegistro = locRegistro & "03"

            TiraEnter()

            If chkAtualizaMovimento.Value = 1 Then
                FilePrintLine6(locNroArquivo, locRegistro)

                locRegProcesso = locRegProcesso + 1

                subGravaHistoricoGeracao(3, locchave, locRegistro)
            Else
                subGeraConformeHistoricoGeracao(3, locchave, locRegistro)
            End If

            snpLocal.MoveNext()

        Loop

        snpLocal.Close()

    End Sub

    ''' <summary>
    ''' Produces type-03 records with the same layout and history type as GeraLocal, but reads the
    ''' sequences of the indicator chosen in locIndFuncionalParametro. It also calls
    ''' subExcluiHistoricoRegistro(3) before writing.
    ''' </summary>
    Private Sub GeraLocalIndicadorFunc()

        Dim snpIndFuncional As DAORecordset

        LocTotalReg = 0
        locRegProcesso = 0
        glbSQL = "Select * From IndicadorFuncionalSequencia"
        glbSQL = glbSQL & " Where cdIndicador = " & locIndFuncionalParametro

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpIndFuncional) Then
            Return
        End If

        If chkAtualizaMovimento.Value = 1 Then
            subExcluiHistoricoRegistro(3)
        End If

        Do Until snpIndFuncional.EOF

            LocTotalReg = LocTotalReg + 1

            LocTotalArq = LocTotalArq + 1

            pnlAviso.Caption = "Aguarde...Gerando Indicador Funcional Sequência" & LocTotalReg & " de " & snpIndFuncional.RecordCount

            locRegistro = "03" & LocSeparador
            ' The sequence number takes the place of the location code: right-aligned in 10
            ' characters, and unpadded in the key.
            locRegistro = locRegistro & Format6(snpIndFuncional("nrSequencia").Value, "@@@@@@@@@@") & LocSeparador
            locchave = CType(snpIndFuncional("nrSequencia").Value, String)
            ' Same 30-character truncate-or-pad rule as the location description.
            locRegistro = locRegistro & Mid(snpIndFuncional("dsSequencia").Value, 1, 30) & Space(30 - Len6(Mid(snpIndFuncional("dsSequencia").Value, 1, 30))) & LocSeparador
            locRegistro = locRegistro & "00000" & LocSeparador
            locRegistro = locRegistro & Space(200) & LocSeparador
            locRegistro = locRegistro & "0" & LocSeparador
            locRegistro = locRegistro & "03"

            TiraEnter()

            If chkAtualizaMovimento.Value = 1 Then
                FilePrintLine6(locNroArquivo, locRegistro)

                locRegProcesso = locRegProcesso + 1

                subGravaHistoricoGeracao(3, locchave, locRegistro)
            Else
                subGeraConformeHistoricoGeracao(3, locchave, locRegistro)
            End If

            snpIndFuncional.MoveNext()

        Loop

        snpIndFuncional.Close()

    End Sub

    ''' <summary>
    ''' Emits one type-01 record per Cargo row and clears type-1 history first when updating.
    ''' </summary>
    Public Sub GeraDetalheCargos()

        Dim snpCargo As DAORecordset

        LocTotalReg = 0
        locRegProcesso = 0

        glbSQL = "SELECT * "
        glbSQL += "FROM Cargo "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpCargo) Then

        End If

        If chkAtualizaMovimento.Value = 1 Then
            subExcluiHistoricoRegistro(1)
        End If

        Do Until snpCargo.EOF

            LocTotalReg = LocTotalReg + 1
            LocTotalArq = LocTotalArq + 1

            pnlAviso.Caption = "Aguarde...Gerando detalhe Cargos " & LocTotalReg & " de " & snpCargo.RecordCount

            locRegistro = "01" & LocSeparador
            ' The position code is right-aligned in 10 characters. The key holds the bare code
            ' text.
            locRegistro = locRegistro & Format6(snpCargo("cdCargo").Value, "@@@@@@@@@@") & LocSeparador
            locchave = CType(snpCargo("cdCargo").Value, String)
            ' This description field is 45 characters wide instead of 30; a 50-character name is
            ' cut to 45, and a 20-character one gets 25 trailing spaces.
            locRegistro = locRegistro & Mid(snpCargo("dsCargo").Value, 1, 45) & Space(45 - Len6(Mid(snpCargo("dsCargo").Value, 1, 45))) & LocSeparador
            ' 190 blanks and a 0 fill the record before the closing type code.
            locRegistro = locRegistro & Space(190) & LocSeparador
            locRegistro = locRegistro & 0 & LocSeparador
            'A = código 01 (detalhe de Cargos).
            locRegistro = locRegistro & "01"

            TiraEnter()

            ' The same output-or-compare branch as the other generators, filed under history type
            ' 1.
            If chkAtualizaMovimento.Value = 1 Then
                FilePrintLine6(locNroArquivo, locRegistro)

                locRegProcesso = locRegProcesso + 1

                subGravaHistoricoGeracao(1, locchave, locRegistro)
            Else
                subGeraConformeHistoricoGeracao(1, locchave, locRegistro)
            End If

            snpCargo.MoveNext()

        Loop

        snpCargo.Close()

    End Sub

End Class
