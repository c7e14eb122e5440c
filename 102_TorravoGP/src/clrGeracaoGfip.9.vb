' Builds SEFIP output support data for the export controller: it loads per-record-type field
' layouts from SEFIPLayout into the class's Layout arrays, writes single movement rows through the
' shared glfSEFIPMovimento container, copies the competence's SEFIPHistorico rows into
' SEFIPHistoricoAgrupada, and reads an FGTS 13th-salary base from FichaFinanceira. These pieces
' share class state rather than passing data around: glbSQL is rebuilt by each query, snpWork is
' reused as the result recordset, and the competence keys glffk_SEFIP_Historico_Competencia and
' glffk_SEFIP_Historico_Competencia_Empresa must already be set before movement or grouped-history
' rows are written. CarregaLayout must run for a record type before code that reads the matching
' Layout array, since the array is only filled there.
Option Strict Off
Option Explicit On

Imports GP.Comum.clsVariaveisGlobaisComuns
Imports SULibrary

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Read only by funRetornaBaseFGTS13Salario, and only when chkCompetencia13 is unchecked; when
    ''' checked, the 13th-salary lookup matches the year of DtTransferencia against the year of
    ''' LocDtInicio instead of an exact competence date.
    ''' </summary>
    Public WithEvents chkVerifica13Anual As SUControls.ISUCheckBox

    ''' <summary>
    ''' Reloads the layout array for one record type from SEFIPLayout rows of the given layout code,
    ''' ordered by cdCampo so array order follows field order. Only types 0, 10, 12, 13, 14, 20, 21,
    ''' 30 and 32 have a target array; any other type runs the query and closes it without touching
    ''' an array. If the recordset cannot be created, the previous contents of the array are kept.
    ''' Both parameters are Short, so they are concatenated into the SQL unquoted.
    ''' </summary>
    Private Sub CarregaLayout(ByVal PcdLayOut As Short, ByVal PtpRegistro As Short)
        glbSQL = "SELECT * FROM SEFIPLayout WHERE cdLayout =" & PcdLayOut
        glbSQL &= " AND tpRegistro = " & PtpRegistro
        glbSQL &= " ORDER BY cdCampo"
        Dim snpLayout As VBLibrary.DAORecordset
        ' A return of -1 is the success value; the recordset is only read and closed on that
        ' branch.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SnapshotRecordset, SULibrary.modSUSQL.glbPlataforma, snpLayout) = -1 Then
            Select Case PtpRegistro
                Case 0
                    ' Resets the array to a single slot at index 0 before filling. Each row then
                    ' grows the array by one and writes into the new last slot, so with 3 layout
                    ' rows the upper bound ends at 3, fields sit at indexes 1 to 3 and slot 0
                    ' keeps default values.
                    VBLibrary.VB6ArrayMethods.Redim6(Layout00, 0, 0)
                    Do While Not snpLayout.EOF
                        ' The array grows before any field is written, and every assignment below
                        ' re-evaluates UBound6, so all nine columns land in the same new element;
                        ' moving this line after the assignments would overwrite the previous row.
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Layout00, 0, VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1) + 1)
                        Layout00(VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1)).cdLayout = snpLayout("cdLayout").Value
                        Layout00(VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1)).tpRegistro = snpLayout("tpRegistro").Value
                        Layout00(VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1)).cdCampo = snpLayout("cdCampo").Value
                        ' dsCampo and Tipo are filled through their Value member, unlike the other
                        ' columns, which are assigned directly.
                        Layout00(VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1)).dsCampo.Value = snpLayout("dsCampo").Value
                        Layout00(VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1)).PosIni = snpLayout("PosIni").Value
                        Layout00(VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1)).PosFim = snpLayout("PosFim").Value
                        Layout00(VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1)).Tamanho = snpLayout("Tamanho").Value
                        Layout00(VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1)).Tipo.Value = snpLayout("Tipo").Value
                        Layout00(VBLibrary.VB6ArrayMethods.UBound6(Layout00, 1)).cdRegra = snpLayout("cdRegra").Value
                        ' Without this MoveNext the loop never reaches EOF.
                        snpLayout.MoveNext()
                    Loop

                ' Same reset-grow-fill pattern as type 0, targeting Layout10; each case only
                ' replaces its own array, so loading one type leaves the others as they were.
                Case 10
                    VBLibrary.VB6ArrayMethods.Redim6(Layout10, 0, 0)
                    Do While Not snpLayout.EOF
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Layout10, 0, VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1) + 1)
                        Layout10(VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1)).cdLayout = snpLayout("cdLayout").Value
                        Layout10(VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1)).tpRegistro = snpLayout("tpRegistro").Value
                        Layout10(VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1)).cdCampo = snpLayout("cdCampo").Value
                        Layout10(VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1)).dsCampo.Value = snpLayout("dsCampo").Value
                        Layout10(VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1)).PosIni = snpLayout("PosIni").Value
                        Layout10(VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1)).PosFim = snpLayout("PosFim").Value
                        Layout10(VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1)).Tamanho = snpLayout("Tamanho").Value
                        Layout10(VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1)).Tipo.Value = snpLayout("Tipo").Value
                        Layout10(VBLibrary.VB6ArrayMethods.UBound6(Layout10, 1)).cdRegra = snpLayout("cdRegra").Value
                        snpLayout.MoveNext()
                    Loop

                ' Layout12 is rebuilt with the same column mapping; a change to SEFIPLayout
                ' columns has to be repeated in every case branch.
                Case 12
                    VBLibrary.VB6ArrayMethods.Redim6(Layout12, 0, 0)
                    Do While Not snpLayout.EOF
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Layout12, 0, VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1) + 1)
                        Layout12(VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1)).cdLayout = snpLayout("cdLayout").Value
                        Layout12(VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1)).tpRegistro = snpLayout("tpRegistro").Value
                        Layout12(VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1)).cdCampo = snpLayout("cdCampo").Value
                        Layout12(VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1)).dsCampo.Value = snpLayout("dsCampo").Value
                        Layout12(VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1)).PosIni = snpLayout("PosIni").Value
                        Layout12(VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1)).PosFim = snpLayout("PosFim").Value
                        Layout12(VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1)).Tamanho = snpLayout("Tamanho").Value
                        Layout12(VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1)).Tipo.Value = snpLayout("Tipo").Value
                        Layout12(VBLibrary.VB6ArrayMethods.UBound6(Layout12, 1)).cdRegra = snpLayout("cdRegra").Value
                        snpLayout.MoveNext()
                    Loop

                ' Layout13 is filled the same way, one element per SEFIPLayout row for this record
                ' type.
                Case 13
                    VBLibrary.VB6ArrayMethods.Redim6(Layout13, 0, 0)
                    Do While Not snpLayout.EOF
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Layout13, 0, VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1) + 1)
                        Layout13(VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1)).cdLayout = snpLayout("cdLayout").Value
                        Layout13(VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1)).tpRegistro = snpLayout("tpRegistro").Value
                        Layout13(VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1)).cdCampo = snpLayout("cdCampo").Value
                        Layout13(VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1)).dsCampo.Value = snpLayout("dsCampo").Value
                        Layout13(VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1)).PosIni = snpLayout("PosIni").Value
                        Layout13(VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1)).PosFim = snpLayout("PosFim").Value
                        Layout13(VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1)).Tamanho = snpLayout("Tamanho").Value
                        Layout13(VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1)).Tipo.Value = snpLayout("Tipo").Value
                        Layout13(VBLibrary.VB6ArrayMethods.UBound6(Layout13, 1)).cdRegra = snpLayout("cdRegra").Value
                        snpLayout.MoveNext()
                    Loop

                ' Layout14 is filled the same way, with slot 0 left unused.
                Case 14
                    VBLibrary.VB6ArrayMethods.Redim6(Layout14, 0, 0)
                    Do While Not snpLayout.EOF
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Layout14, 0, VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1) + 1)
                        Layout14(VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1)).cdLayout = snpLayout("cdLayout").Value
                        Layout14(VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1)).tpRegistro = snpLayout("tpRegistro").Value
                        Layout14(VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1)).cdCampo = snpLayout("cdCampo").Value
                        Layout14(VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1)).dsCampo.Value = snpLayout("dsCampo").Value
                        Layout14(VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1)).PosIni = snpLayout("PosIni").Value
                        Layout14(VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1)).PosFim = snpLayout("PosFim").Value
                        Layout14(VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1)).Tamanho = snpLayout("Tamanho").Value
                        Layout14(VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1)).Tipo.Value = snpLayout("Tipo").Value
                        Layout14(VBLibrary.VB6ArrayMethods.UBound6(Layout14, 1)).cdRegra = snpLayout("cdRegra").Value
                        snpLayout.MoveNext()
                    Loop

                ' Layout20 is filled the same way.
                Case 20
                    VBLibrary.VB6ArrayMethods.Redim6(Layout20, 0, 0)
                    Do While Not snpLayout.EOF
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Layout20, 0, VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1) + 1)
                        Layout20(VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1)).cdLayout = snpLayout("cdLayout").Value
                        Layout20(VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1)).tpRegistro = snpLayout("tpRegistro").Value
                        Layout20(VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1)).cdCampo = snpLayout("cdCampo").Value
                        Layout20(VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1)).dsCampo.Value = snpLayout("dsCampo").Value
                        Layout20(VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1)).PosIni = snpLayout("PosIni").Value
                        Layout20(VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1)).PosFim = snpLayout("PosFim").Value
                        Layout20(VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1)).Tamanho = snpLayout("Tamanho").Value
                        Layout20(VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1)).Tipo.Value = snpLayout("Tipo").Value
                        Layout20(VBLibrary.VB6ArrayMethods.UBound6(Layout20, 1)).cdRegra = snpLayout("cdRegra").Value
                        snpLayout.MoveNext()
                    Loop

                ' Layout21 is filled the same way.
                Case 21
                    VBLibrary.VB6ArrayMethods.Redim6(Layout21, 0, 0)
                    Do While Not snpLayout.EOF
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Layout21, 0, VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1) + 1)
                        Layout21(VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1)).cdLayout = snpLayout("cdLayout").Value
                        Layout21(VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1)).tpRegistro = snpLayout("tpRegistro").Value
                        Layout21(VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1)).cdCampo = snpLayout("cdCampo").Value
                        Layout21(VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1)).dsCampo.Value = snpLayout("dsCampo").Value
                        Layout21(VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1)).PosIni = snpLayout("PosIni").Value
                        Layout21(VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1)).PosFim = snpLayout("PosFim").Value
                        Layout21(VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1)).Tamanho = snpLayout("Tamanho").Value
                        Layout21(VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1)).Tipo.Value = snpLayout("Tipo").Value
                        Layout21(VBLibrary.VB6ArrayMethods.UBound6(Layout21, 1)).cdRegra = snpLayout("cdRegra").Value
                        snpLayout.MoveNext()
                    Loop

                ' Layout30 is filled the same way.
                Case 30
                    VBLibrary.VB6ArrayMethods.Redim6(Layout30, 0, 0)
                    Do While Not snpLayout.EOF
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Layout30, 0, VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1) + 1)
                        Layout30(VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1)).cdLayout = snpLayout("cdLayout").Value
                        Layout30(VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1)).tpRegistro = snpLayout("tpRegistro").Value
                        Layout30(VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1)).cdCampo = snpLayout("cdCampo").Value
                        Layout30(VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1)).dsCampo.Value = snpLayout("dsCampo").Value
                        Layout30(VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1)).PosIni = snpLayout("PosIni").Value
                        Layout30(VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1)).PosFim = snpLayout("PosFim").Value
                        Layout30(VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1)).Tamanho = snpLayout("Tamanho").Value
                        Layout30(VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1)).Tipo.Value = snpLayout("Tipo").Value
                        Layout30(VBLibrary.VB6ArrayMethods.UBound6(Layout30, 1)).cdRegra = snpLayout("cdRegra").Value
                        snpLayout.MoveNext()
                    Loop
                ' Layout32 is the last handled type; types not listed fall through the Select with
                ' no effect.
                Case 32
                    VBLibrary.VB6ArrayMethods.Redim6(Layout32, 0, 0)
                    Do While Not snpLayout.EOF
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(Layout32, 0, VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1) + 1)
                        Layout32(VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1)).cdLayout = snpLayout("cdLayout").Value
                        Layout32(VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1)).tpRegistro = snpLayout("tpRegistro").Value
                        Layout32(VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1)).cdCampo = snpLayout("cdCampo").Value
                        Layout32(VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1)).dsCampo.Value = snpLayout("dsCampo").Value
                        Layout32(VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1)).PosIni = snpLayout("PosIni").Value
                        Layout32(VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1)).PosFim = snpLayout("PosFim").Value
                        Layout32(VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1)).Tamanho = snpLayout("Tamanho").Value
                        Layout32(VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1)).Tipo.Value = snpLayout("Tipo").Value
                        Layout32(VBLibrary.VB6ArrayMethods.UBound6(Layout32, 1)).cdRegra = snpLayout("cdRegra").Value
                        snpLayout.MoveNext()
                    Loop
            End Select
            ' Closed only inside the success branch, after whichever case ran.
            snpLayout.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes one SEFIP movement row: the shared container is emptied, switched to insert mode,
    ''' given one new row with the employee, contract, record type, modality, key and record text
    ''' plus the two current competence keys, then executed. Because the buffer is cleared first,
    ''' each call persists exactly the one row passed in. parCdMatricula and parSqContrato are
    ''' Object and are converted on assignment under Option Strict Off; cdModalidade is 0 when the
    ''' caller omits it.
    ''' </summary>
    Private Sub GravaMovimento(ByVal partpRegistro As Short, ByVal parCdMatricula As Object, ByVal parSqContrato As Object, ByVal parcdChave As String, ByVal parRegistro As String, ByVal parcdEmpresa As Short, Optional ByVal parcdModalidade As Short = 0)
        Try
            ' The record-type-0 flag is set before the insert is attempted, so it stays True even
            ' if Executar then fails.
            If partpRegistro = 0 Then
                locGravouReg00 = True
            End If
            ' Clearing before Insert keeps rows from an earlier call from being sent again by this
            ' Executar.
            glfSEFIPMovimento.Data.DeleteAll()
            glfSEFIPMovimento.Servico = enumContainerDBServico.DBIncluir
            glfSEFIPMovimento.Data.Insert()
            glfSEFIPMovimento.FieldByName("cdMatricula").AsInteger = parCdMatricula
            glfSEFIPMovimento.FieldByName("sqContrato").AsInteger = parSqContrato
            ' The Short record type is stored as text, so type 10 is written as "10".
            glfSEFIPMovimento.FieldByName("tpRegistro").AsString = partpRegistro
            glfSEFIPMovimento.FieldByName("cdModalidade").AsInteger = parcdModalidade
            glfSEFIPMovimento.FieldByName("cdChave").AsString = parcdChave
            glfSEFIPMovimento.FieldByName("cdRegistro").AsString = parRegistro
            glfSEFIPMovimento.FieldByName("FK_SEFIP_HISTORICO_COMPETENCIA").Value = glffk_SEFIP_Historico_Competencia
            glfSEFIPMovimento.FieldByName("FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA").Value = glffk_SEFIP_Historico_Competencia_Empresa
            glfSEFIPMovimento.Executar()

        Catch e As System.Exception
            ' Failures are reported in a message box (style 16) and swallowed, so the caller
            ' continues as if the row had been written.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every SEFIPHistorico row of the current competence into SEFIPHistoricoAgrupada,
    ''' reading through CarregaSQL_GPEmpresa into a plain container and then inserting through a
    ''' database container on the main ODBC connection.
    ''' </summary>
    Private Sub GravaSEFIPHistoricoAgrupada()
        Dim lcComandoSql As String
        Dim lcCtnDBSEFIPHistAgrupada As clsContainerDB
        Dim lccntsefiphistoricoagrupada As SULibrary.clsContainer

        lcComandoSql = "SELECT"
        lcCtnDBSEFIPHistAgrupada = New clsContainerDB
        lccntsefiphistoricoagrupada = New SULibrary.clsContainer

        ' The WHERE clause filters only on the competence key, not on the competence-company key,
        ' so rows for all companies under that competence are copied. The eight selected columns
        ' are the ones loaded into the target container below.
        CarregaSQL_GPEmpresa(lcComandoSql & "   Cdmatricula, " & "   Sqcontrato, " & "   Tpregistro, " & "   Cdmodalidade, " & "   Cdchave, " & "   Cdregistro, " & "   Fk_sefip_historico_competencia, " & "   Fk_sefip_historico_competencia_empresa" & " FROM" & "   Sefiphistorico" & " WHERE" & "  Fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia, lccntsefiphistoricoagrupada)
        lcCtnDBSEFIPHistAgrupada.InicializarDB("SEFIPHistoricoAgrupada", glfDataBaseEmpresaODBCPrinc, CShort(glbPlataforma))
        ' pkid is flagged as a memory field before the rows are loaded.
        lcCtnDBSEFIPHistAgrupada.Data.FieldByName("pkid").MemoryField = True
        ' Empties the container's buffered rows so only the rows loaded below are inserted.
        lcCtnDBSEFIPHistAgrupada.Data.DeleteAll()

        ' With no history rows for the competence, nothing is executed against
        ' SEFIPHistoricoAgrupada.
        If lccntsefiphistoricoagrupada.Count > 0 Then
            lcCtnDBSEFIPHistAgrupada.Data.LoadFromContainer(lccntsefiphistoricoagrupada, "", False)
            lcCtnDBSEFIPHistAgrupada.Servico = enumContainerDBServico.DBIncluir
            lcCtnDBSEFIPHistAgrupada.Executar()
        End If

        ' Both containers are local and dropped here; nothing from them is kept in class state.
        lccntsefiphistoricoagrupada = Nothing
        lcCtnDBSEFIPHistAgrupada = Nothing
    End Sub

    ''' <summary>
    ''' Returns vlMensal of the first FichaFinanceira row for the current employee and contract
    ''' (read from snpFuncionario) with tpCalculo 6 and the verba in LocCdVerbaBaseFgts13Slr_181, or
    ''' 0 when no recordset is created or the row fails the check. Only one row is read, so several
    ''' matches are not summed.
    ''' </summary>
    Public Function funRetornaBaseFGTS13Salario() As Decimal
        funRetornaBaseFGTS13Salario = 0
        glbSQL = "Select cdVerba, VlMensal, vlIntegral, inRetificacao, TpCalculo, sqHabilitacao "
        glbSQL = glbSQL & " from FichaFinanceira where (cdMatricula = " & snpFuncionario("cdMatricula").Value & ")"
        glbSQL = glbSQL & " And (sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " And  (tpCalculo = 6) "
        ' Chooses one of three date filters: with chkCompetencia13 checked, a DtCompetencia range
        ' from locDtCompetencia to dadosSelecaoFuncionario.dtAte; otherwise, with
        ' chkVerifica13Anual checked, the year of DtTransferencia; otherwise an exact
        ' DtCompetencia match.
        If Me.chkCompetencia13.Value <> enumCheckBoxValue.Checked Then
            If Me.chkVerifica13Anual.Value = enumCheckBoxValue.Checked Then
                ' Format6 with "yyyy" yields only the four-digit year of LocDtInicio, so any
                ' transfer date in that year matches.
                glbSQL = glbSQL & " And (YEAR(DtTransferencia) = " & VBLibrary.VB6Methods.Format6(LocDtInicio, "yyyy", 0, 0) & ")"
            Else
                ' Dates are written month first between # delimiters, so a competence on day 1 of
                ' month 12 of year Y becomes #12/01/Y#.
                glbSQL = glbSQL & " And (DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
            End If
        Else
            ' Both range bounds use the same month-first # literal form; the range is inclusive of
            ' both ends under BETWEEN.
            glbSQL = glbSQL & " And (DtCompetencia BETWEEN #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " And #" & VBLibrary.VB6Methods.Format6(Me.dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
        End If
        ' The verba code is concatenated unquoted, so it must hold a numeric value.
        glbSQL = glbSQL & " And CdVerba = " & LocCdVerbaBaseFgts13Slr_181

        ' The result goes into the class-level snpWork, replacing whatever recordset it held
        ' before.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SnapshotRecordset, SULibrary.modSUSQL.glbPlataforma, snpWork) = -1 Then
            ' Repeats the tpCalculo and verba conditions of the WHERE clause on the first row;
            ' only that row's vlMensal is used, and the function stays 0 otherwise.
            If snpWork("tpCalculo").Value = 6 AndAlso snpWork("cdVerba").Value = LocCdVerbaBaseFgts13Slr_181 Then
                funRetornaBaseFGTS13Salario = snpWork("vlMensal").Value
            End If
            ' Closed only when it was opened, on the success branch.
            snpWork.Close()
        End If

    End Function

End Class
