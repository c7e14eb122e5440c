' Copies the rows of the RAIS table in the destination company database into the RAISAgrupada
' table of the current company database, with a progress display and a cancel prompt.
' CopiaEmpresaAgrupada reads the source rows into the shared recordset snpWk. For each row it
' looks up the highest prefix already stored for that worker in RAISAgrupada to choose NrPrefixo,
' then builds and runs one INSERT. It depends on class state set elsewhere: the database handles,
' glfNrInscricao, glfcdEmpresa, the chkAgrupada and chkTotaliza checkboxes, glfAviso and the
' cancel flag glfCancela. The two panels declared here receive the caption and the percentage as
' rows are copied.
Partial Public Class clrGeracaoRais
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Panel whose caption shows the glfAviso text while rows are copied; it is updated only on the
    ''' desktop.
    ''' </summary>
    Public WithEvents pnlProcesso       As SUControls.SUSSPanel
    ''' <summary>
    ''' Panel whose FloodPercent receives the percentage of source rows copied so far.
    ''' </summary>
    Public WithEvents pnlProgresso      As SUControls.SUSSPanel

    ''' <summary>
    ''' Returns 0 when the source table cannot be opened or an insert fails. Returns -1 otherwise,
    ''' including after a failed prefix lookup or a confirmed cancellation, so -1 alone does not
    ''' show that every row was copied.
    ''' </summary>
    Private Function CopiaEmpresaAgrupada() As Short
        Dim rsPrefixo As VBLibrary.DAORecordset = Nothing
        ' Starts at -1 and is never reassigned, so every return of resultado yields -1.
        Dim resultado As Short = -1
        Dim sql As String

        ' The copy runs only when the filter option is "T" or the selected company glfcdEmpresa is
        ' the current company; otherwise nothing is read and -1 is returned.
        If Not (dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" And Not (glfcdEmpresa = modComum.glbCdEmpresa)) Then
            ' Resets the row counter that drives the progress percentage.
            glfCdContador = 0
            sql = "SELECT * FROM RAIS "
            ' Reads the whole RAIS table of the destination database into the shared snpWk
            ' recordset; if it cannot be opened, the function returns 0.
            If Not SULibrary.modSUSQL.supCreateRecordset(sql, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, SULibrary.TipoRecordset.Leitura, SULibrary.modSUSQL.glbPlataforma, snpWk) Then
                Return 0
            End If

            Do While Not snpWk.EOF
                ' By default the new row keeps the prefix it has in the source table.
                glfPrefixo = 0
                glfPrefixo = CShort(snpWk("NrPrefixo").Value)

                ' Finds the highest prefix already in RAISAgrupada for the same inscription
                ' number, PIS/PASEP and admission date; the date goes in as a #mm/dd/yyyy#
                ' literal, the month-first order that # date literals use.
                sql = String.Format("SELECT TOP 1 nrPrefixo " & vbCrLf & _
                                    "                         FROM RAISAgrupada " & vbCrLf & _
                                    "                        WHERE NrCGC      =  {0}" & vbCrLf & _
                                    "                          AND NrPisPasep =  {1}" & vbCrLf & _
                                    "                          AND DtAdmissao = #{2}#" & vbCrLf & _
                                    "                     ORDER BY NrPrefixo DESC", glfNrInscricao, snpWk("NrPISPASEP").Value, VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(snpWk("dtAdmissao").Value), "mm/dd/yyyy", 0, 0))
                If Not SULibrary.modSUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Leitura, SULibrary.modSUSQL.glbPlataforma, rsPrefixo) Then
                    ' A failed lookup stops the copy and returns -1, and the rows inserted so far
                    ' stay in place.
                    Return resultado
                End If
                ' When a match exists, the prefix becomes one more than the highest. For example,
                ' existing prefixes 1 and 3 give 4, so repeated copies of the same worker and
                ' admission get distinct prefixes.
                If Not rsPrefixo.EOF Then
                    glfPrefixo = CShort(rsPrefixo("NrPrefixo").Value + 1)
                End If
                rsPrefixo.Close()

                ' The column list and the value list must stay in the same order; each value below
                ' is appended with its trailing comma in this sequence.
                sql = "INSERT INTO RAISAgrupada " & vbCrLf & _
                      "                           (" & vbCrLf & _
                      "                              NrCGC, " & vbCrLf & _
                      "                              NrPrefixo, " & vbCrLf & _
                      "                              NrPISPASEP, " & vbCrLf & _
                      "                              NrMatricula, " & vbCrLf & _
                      "                              SqContrato, " & vbCrLf & _
                      "                              nmEmpregado, " & vbCrLf & _
                      "                              DtNascimento, " & vbCrLf & _
                      "                              CdNacionalidade, " & vbCrLf & _
                      "                              DtAnoChegada, " & vbCrLf & _
                      "                              CdInstrucao, " & vbCrLf & _
                      "                              NrCPF, " & vbCrLf & _
                      "                              NrCarteiraTrabalho, " & vbCrLf & _
                      "                              NrSerieCarteiraTrab, " & vbCrLf & _
                      "                              DtAdmissao, " & vbCrLf & _
                      "                              CdTipoAdmissao, " & vbCrLf & _
                      "                              CdTipoSalario, " & vbCrLf & _
                      "                              QtHorasSemana, " & vbCrLf & _
                      "                              CdCBOGrupo, " & vbCrLf & _
                      "                              cdCboCargo, " & vbCrLf & _
                      "                              CdCBOGrupo94, " & vbCrLf & _
                      "                              cdCboCargo94, " & vbCrLf & _
                      "                              cdVinculo, " & vbCrLf & _
                      "                              CdDesligamento, " & vbCrLf & _
                      "                              DtDMDesligamento, " & vbCrLf & _
                      "                              dtMesAdDecimo13Sal, " & vbCrLf & _
                      "                              DtMesDecimo13Sal, " & vbCrLf & _
                      "                              CdRacaCor, " & vbCrLf & _
                      "                              CdDeficiente, " & vbCrLf & _
                      "                              InAlvara, " & vbCrLf & _
                      "                              cdmtAfast1, " & vbCrLf & _
                      "                              dtInicioAfast1, " & vbCrLf & _
                      "                              dtFimAfast1, " & vbCrLf & _
                      "                              cdmtAfast2, " & vbCrLf & _
                      "                              dtInicioAfast2, " & vbCrLf & _
                      "                              dtFimAfast2, " & vbCrLf & _
                      "                              cdmtAfast3, " & vbCrLf & _
                      "                              dtInicioAfast3, " & vbCrLf & _
                      "                              dtFimAfast3, " & vbCrLf & _
                      "                              qtTotalAfast, " & vbCrLf & _
                      "                              cdSindicato, " & vbCrLf & _
                      "                              cdFilial, " & vbCrLf & _
                      "                              cdEmpresa, " & vbCrLf & _
                      "                              inControle, " & vbCrLf & _
                      "                              TpSexo," & vbCrLf & _
                      "                              CategoriaTrabalhador" & vbCrLf & _
                      "                          ) " & vbCrLf & _
                      "                     VALUES " & vbCrLf & _
                      "                          ("
                ' NrCGC takes glfNrInscricao when the grouped option is checked or totalling is
                ' unchecked; only with grouped off and totalling on does the source row's own CGC
                ' get stored.
                If chkAgrupada.Value = 1 Then
                    sql = sql & glfNrInscricao & ", "
                Else
                    If chkTotaliza.Value = 0 Then
                        sql = sql & glfNrInscricao & ", "
                    Else
                        sql &= snpWk("NrCGC").Value & ", "
                    End If
                End If
                sql = sql & CInt(glfPrefixo) & ", "
                sql &= snpWk("NrPISPASEP").Value & ", "
                sql &= snpWk("NrMatricula").Value & ", "
                sql &= snpWk("sqContrato").Value & ", "
                ' Appending an empty string turns a null name into empty text, and apostrophes are
                ' doubled so the name cannot close the SQL string early.
                sql &= "'" & Replace(snpWk("NmEmpregado").Value & "", "'", "''") & "'" & ", "
                ' Missing dates are written as SQL Null instead of an empty # literal; the other
                ' date columns below follow the same rule.
                If modRotinas.IsNull(snpWk("DtNascimento").Value) Then
                    sql &= "Null, "
                Else
                    sql = sql & "#" & VBLibrary.VB6Methods.Format6(snpWk("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                sql &= snpWk("cdNacionalidade").Value & ", "
                ' A null arrival year and a zero arrival year both become 0.
                If modRotinas.IsNull(snpWk("dtAnoChegada").Value) Then
                    sql &= "0, "
                ElseIf snpWk("dtAnoChegada").Value = 0 Then
                    sql &= "0, "
                Else
                    sql &= snpWk("dtAnoChegada").Value & ", "
                End If
                sql &= snpWk("CdInstrucao").Value & ", "
                sql &= snpWk("nrCPF").Value & ", "
                ' glbItemSelect serves as a scratch variable here; the cleaned work-card number is
                ' stored through Val, so any text after the leading digits is dropped.
                SULibrary.modSULIB.glbItemSelect = modComum.LimpaDados(CStr(snpWk("NrCarteiraTrabalho").Value), 2)
                sql = sql & Val(CStr(SULibrary.modSULIB.glbItemSelect)) & ", "
                SULibrary.modSULIB.glbItemSelect = modComum.LimpaDados(CStr(snpWk("NrSerieCarteiraTrab").Value), 0)
                ' The series is also reduced to its numeric value, then trimmed and cut to five
                ' characters before quoting. For example, a cleaned value of "00123" becomes
                ' '123'.
                sql = sql & "'" & Mid(Trim(CStr(Val(CStr(SULibrary.modSULIB.glbItemSelect)))), 1, 5) & "', "
                sql = sql & "#" & VBLibrary.VB6Methods.Format6(snpWk("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                sql &= snpWk("cdTipoAdmissao").Value & ", "
                sql &= "'" & snpWk("CdTipoSalario").Value & "'" & ", "
                sql &= snpWk("QtHorasSemana").Value & ", "
                sql &= snpWk("CdCBOGrupo").Value & ", "
                sql &= snpWk("cdCboCargo").Value & ", "
                ' Both CBO 94 columns are always written as 0, not copied from the source.
                sql &= "0, "
                sql &= "0, "
                sql &= snpWk("cdVinculo").Value & ", "
                sql &= snpWk("cdDesligamento").Value & ", "
                If modRotinas.IsNull(snpWk("DtDMDesligamento").Value) Then
                    sql &= "Null, "
                Else
                    sql = sql & "#" & VBLibrary.VB6Methods.Format6(snpWk("DtDMDesligamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                sql &= snpWk("dtMesAdDecimo13Sal").Value & ", "
                sql &= snpWk("DtMesDecimo13Sal").Value & ", "
                sql &= "'" & snpWk("CdRacaCor").Value & "'" & ", "
                sql &= "'" & snpWk("CdDeficiente").Value & "'" & ", "
                ' A null flag is stored as a single space, so the column never receives Null;
                ' InControle and tpSexo below follow the same rule.
                sql &= "'" & If(modRotinas.IsNull(snpWk("InAlvara").Value), " ", snpWk("InAlvara").Value) & "'" & ", "
                ' Each of the three leave slots writes its code, then its start and end dates.
                sql &= snpWk("cdmtAfast1").Value & ", "
                If modRotinas.IsNull(snpWk("dtInicioAfast1").Value) Then
                    sql &= "Null, "
                Else
                    sql = sql & "#" & VBLibrary.VB6Methods.Format6(snpWk("dtInicioAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                If modRotinas.IsNull(snpWk("dtFimAfast1").Value) Then
                    sql &= "Null, "
                Else
                    sql = sql & "#" & VBLibrary.VB6Methods.Format6(snpWk("dtFimAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                sql &= snpWk("cdmtAfast2").Value & ", "
                If modRotinas.IsNull(snpWk("dtInicioAfast2").Value) Then
                    sql &= "Null, "
                Else
                    sql = sql & "#" & VBLibrary.VB6Methods.Format6(snpWk("dtInicioAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                If modRotinas.IsNull(snpWk("dtFimAfast2").Value) Then
                    sql &= "Null, "
                Else
                    sql = sql & "#" & VBLibrary.VB6Methods.Format6(snpWk("dtFimAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                sql &= snpWk("cdmtAfast3").Value & ", "
                If modRotinas.IsNull(snpWk("dtInicioAfast3").Value) Then
                    sql &= "Null, "
                Else
                    sql = sql & "#" & VBLibrary.VB6Methods.Format6(snpWk("dtInicioAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                If modRotinas.IsNull(snpWk("dtFimAfast3").Value) Then
                    sql &= "Null, "
                Else
                    sql = sql & "#" & VBLibrary.VB6Methods.Format6(snpWk("dtFimAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                sql &= snpWk("qtTotalAfast").Value & ", "
                sql &= snpWk("cdSindicato").Value & ", "
                sql &= snpWk("cdFilial").Value & ", "
                ' cdEmpresa comes from the selected company, not from the source row.
                sql = sql & CInt(glfcdEmpresa) & ", "
                sql &= "'" & If(modRotinas.IsNull(snpWk("InControle").Value), " ", snpWk("InControle").Value) & "'" & ","
                sql &= "'" & If(modRotinas.IsNull(snpWk("tpSexo").Value), " ", snpWk("tpSexo").Value) & "',"
                sql &= snpWk("CategoriaTrabalhador").Value & ")"
                ' Runs the INSERT in the current company database; a failure returns 0 and the
                ' remaining rows are not copied.
                If Not SULibrary.modSUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
                    Return 0
                End If

                ' The counter holds the number of rows already inserted, and the percentage is
                ' that count times 100 divided by RecordCount. For example, 25 rows of 200 give
                ' 12.5.
                snpWk.MoveNext()
                glfCdContador += 1
                SULibrary.modSULIB.glbItemSelect = glfCdContador * 100 / snpWk.RecordCount
                ' Screen controls are updated only on the desktop; they are reached through CObj,
                ' so their properties are resolved at run time.
                If SULibrary.modSULIB.supAmbienteDesktop() Then
                    CObj(pnlProcesso).Caption = glfAviso
                    CObj(pnlProcesso).Refresh()
                    CObj(pnlProgresso).FloodPercent = SULibrary.modSULIB.glbItemSelect
                End If
                ' glfCancela = -1 marks a pending cancel request. The prompt uses Yes/No buttons
                ' with a question icon (36), and 6 is the Yes answer, which stops the copy and
                ' returns -1. A No answer clears the flag and the loop continues.
                If glfCancela = -1 Then
                    If SULibrary.modSULIB.supFMsgBox("Confirma o cancelamento?", 36, 0) = 6 Then
                        Return resultado
                    End If
                    glfCancela = 0
                End If
                ' Yields to the message loop on each row so the screen repaints and a cancel click
                ' can set glfCancela before the next check.
                VBLibrary.VB6Methods.DoEvents6()
            Loop
            ' Closes the source recordset once every row has been processed.
            snpWk.Close()
        End If
        Return resultado
    End Function

End Class
