' Prepares a form that updates RAIS or DIRF values, doing its setup once on the first paint and
' undoing the company switch on unload. Form_Paint reads the parameter row for whichever report
' locProcessando names and resolves the base year into locAnoBase. It then fixes the employee
' selection period to that calendar year and fills lstSelecao with that year's topics. Finally it
' records in LocControleIndice where certain topic codes sit in the list. Each query result
' arrives in the shared glbSnapShot, which is closed after use, and every failure path closes the
' form by sending Ctrl+F4.
Imports SULibrary

Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador

    ''' <summary>
    ''' Frame whose caption is set to name the RAIS or DIRF topic selection.
    ''' </summary>
    Public WithEvents fraSelecao As SUControls.ISUFrame

    Public Sub Form_Paint()
        Dim lintIndice As Short
        Dim lstrControleOpcao As String

        Try
            ' Setup runs only while locPrimeiraVez is -1; it is set to 0 at once, so later paints
            ' do nothing.
            If locPrimeiraVez <> -1 Then

            Else
                locPrimeiraVez = 0
                LocDataBaseEmpresaAuxODBC = glbDatabaseEmpresaODBC
                chkDIRF.Value = 0
                chkRAIS.Value = 0
                locAnoRais = 0
                locAnoDirf = 0
                ' An empty year field gives base year 0, which makes the parameter query take the
                ' row with the latest dtAnoBase instead of a given year.
                If mskdtDe.Text <> "" Then
                    locAnoBase = CShort(mskdtDe.Text)
                Else
                    locAnoBase = 0
                End If
                ' UCase makes the report name match regardless of case.
                If UCase(locProcessando) = "RAIS" Then
                    fraSelecao.Text = "Seleção dos Tópicos da RAIS"
                    If locAnoBase = 0 Then
                        glbSQL = "SELECT TOP 1 * FROM InstalacaoRAIS order by dtAnoBase Desc"
                    Else
                        glbSQL = "SELECT TOP 1 * FROM InstalacaoRAIS WHERE dtAnoBase = " & CStr(locAnoBase)
                    End If

                    ' A failed query or an empty result both show the message and close the form
                    ' with Ctrl+F4 before anything else is set up.
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        supSMsgBox("Parametrização da Rais do ano base não encontrada.", vbCritical)
                        modRotinas.SendKeys("^{F4}", False)
                        Exit Sub
                    End If

                    If glbSnapShot.EOF Then
                        supSMsgBox("Parametrização da Rais do ano base não encontrada.", vbCritical)
                        glbSnapShot.Close()
                        modRotinas.SendKeys("^{F4}", False)
                        Exit Sub
                    End If

                    ' With TOP 1 there is at most one row; the cursor is moved back to it before
                    ' its fields are read.
                    glbSnapShot.MoveLast(0)
                    glbSnapShot.MoveFirst()
                    chkRAIS.Value = 1
                    Form.Text = "Atualização de Valores da RAIS"

                    ' The base year is capped at the year of glbDtRef: a parameter year one above
                    ' the reference year is replaced by the reference year, while equal or earlier
                    ' years are kept.
                    If Not glbSnapShot("DtAnoBase").Value > Year(glbDtRef) Then
                        locAnoRais = glbSnapShot("DtAnoBase").Value
                    Else
                        locAnoRais = CShort(VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
                    End If
                    glbSnapShot.Close()
                    ' The resolved year replaces locAnoBase, so the topic queries, the selection
                    ' period and the year field below all use it.
                    locAnoBase = locAnoRais

                End If

                ' Independent of the RAIS block; if locProcessando names neither report,
                ' locAnoBase keeps the value typed in mskdtDe.
                If UCase(locProcessando) = "DIRF" Then
                    fraSelecao.Text = "Seleção dos Tópicos e Subtópicos da DIRF/Comprovante"
                    If locAnoBase = 0 Then
                        glbSQL = "SELECT TOP 1 * FROM InstalacaoDirf order by dtAnoBase Desc"
                    Else
                        glbSQL = "SELECT TOP 1 * FROM InstalacaoDirf WHERE dtAnoBase =" & CStr(locAnoBase)
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        supSMsgBox("Parametrização da DIRF do ano base não encontrada.", vbCritical)
                        modRotinas.SendKeys("^{F4}", False)
                        Exit Sub
                    End If

                    If glbSnapShot.EOF Then
                        supSMsgBox("Parametrização da DIRF do ano base não encontrada.", vbCritical)
                        glbSnapShot.Close()
                        modRotinas.SendKeys("^{F4}", False)
                        Exit Sub
                    End If

                    glbSnapShot.MoveLast(0)
                    glbSnapShot.MoveFirst()
                    chkDIRF.Value = 1
                    Form.Text = "Atualização de Valores da DIRF/Comprovante"
                    If Not glbSnapShot("DtAnoBase").Value > Year(glbDtRef) Then
                        locAnoDirf = glbSnapShot("DtAnoBase").Value
                    Else
                        locAnoDirf = CShort(VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
                    End If
                    glbSnapShot.Close()
                    locAnoBase = locAnoDirf

                End If

                ' The base year can only still be 0 here when neither report block ran and the
                ' year field was empty.
                If locAnoBase = 0 Then
                    supSMsgBox("Parametrização do ano base não encontrada.", vbCritical)
                    glbSnapShot.Close()
                    modRotinas.SendKeys("^{F4}", False)
                    Exit Sub
                End If


                LoccdEmpresa = glbCdEmpresa

                ' A non-empty lblMensagem after this call blocks the update: the Atualiza button
                ' is disabled and the form closes.
                VerificaOutrasEmpresas()

                If lblMensagem.Caption <> "" Then
                    sbbButtonBar.Buttons("Atualiza").Enabled = False
                    supFechaForm()
                    Exit Sub
                End If

                'Dados da selecao de funcionarios
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                ' Dismissed employees are included in the selection, but the options that show
                ' them and the other filters are hidden.
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
                dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"
                dadosSelecaoFuncionario.inAnalitico = -1
                ' The period spans the whole base year as dd/mm/yyyy; base year Y gives 01/01/Y to
                ' 31/12/Y.
                dadosSelecaoFuncionario.dtDe = VBLibrary.VB6Methods.Format6("01/01/" & CStr(locAnoBase), "dd/mm/yyyy", 0, 0)
                dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6("31/12/" & CStr(locAnoBase), "dd/mm/yyyy", 0, 0)
                ' Writes the resolved year back to the field, so the user sees the year actually
                ' used.
                mskdtDe.Text = CStr(locAnoBase)

                lstSelecao.Clear()

                If chkDIRF.Value = 1 Then

                    ' DIRF items read "topic.subtopic - description", for example "3.1 - ...". The
                    ' inner join on topic, subtopic and year keeps only topics that have verbas
                    ' linked that year, and DISTINCT keeps a topic linked to several verbas from
                    ' appearing more than once.
                    glbSQL = "SELECT Distinct " & "DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdSubTopico, DirfTopico.dsTopico"
                    glbSQL = glbSQL & " FROM DirfVerbaTopico"
                    glbSQL = glbSQL & " INNER JOIN DirfTopico ON (DirfVerbaTopico.cdSubTopico = DirfTopico.cdSubTopico) "
                    glbSQL = glbSQL & " AND (DirfVerbaTopico.cdTopico  = DirfTopico.cdTopico) AND (DirfVerbaTopico.dtAnoBase = DirfTopico.dtAnoBase)"
                    glbSQL = glbSQL & " WHERE DirfVerbaTopico.DTANOBASE = " & locAnoBase
                    glbSQL = glbSQL & " ORDER BY DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdSubTopico"

                    'Criar recordset
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        ' A failed query ends setup silently, leaving the list empty and
                        ' LocControleIndice not built.
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then

                        Do While Not glbSnapShot.EOF

                            lstSelecao.AddItem(glbSnapShot("cdTopico").Value & "." & glbSnapShot("cdSubTopico").Value & " - " & glbSnapShot("DsTopico").Value, -1)

                            glbSnapShot.MoveNext()

                        Loop
                    End If
                    glbSnapShot.Close()
                End If

                If chkRAIS.Value = 1 Then
                    ' RAIS items read "topic - description"; the join with RaisVerbaTopico keeps
                    ' only topics with verbas linked in the base year.
                    glbSQL = "SELECT Distinct " & "RaisTopico.cdTopico, RaisTopico.dsTopico"
                    glbSQL = glbSQL & " FROM RaisTopico, RaisVerbaTopico"
                    glbSQL = glbSQL & " WHERE RaisTopico.DTANOBASE = " & locAnoBase
                    glbSQL = glbSQL & "  AND RaisVerbaTopico.DTANOBASE = " & locAnoBase
                    glbSQL = glbSQL & "  AND RaisTopico.cdTopico = RaisVerbaTopico.cdTopico "
                    glbSQL = glbSQL & " ORDER BY RaisTopico.cdTopico"


                    'Criar recordset
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then

                        Do While Not glbSnapShot.EOF

                            lstSelecao.AddItem(glbSnapShot("cdTopico").Value & " - " & glbSnapShot("DsTopico").Value, -1)

                            glbSnapShot.MoveNext()

                        Loop
                    End If
                    glbSnapShot.Close()
                End If


                ' When locALES is nonzero, eight topic codes are tracked instead of four. Slot 0
                ' is not used, and slots whose code is not in the list stay 0.
                If locALES <> 0 Then

                    ReDim LocControleIndice(8)

                    For lintIndice = 0 To (lstSelecao.ListCount - 1)

                        ' Selecting each item makes lstSelecao.Text return it; after the loop the
                        ' last item stays selected.
                        lstSelecao.ListIndex = lintIndice

                        ' The first three characters match codes such as "3.1". RAIS items like "3
                        ' - ..." give "3 -" and match no case.
                        lstrControleOpcao = Mid(lstSelecao.Text, 1, 3)

                        Select Case lstrControleOpcao

                            Case "3.1"
                                LocControleIndice(1) = lstSelecao.ListIndex

                            Case "5.1"
                                LocControleIndice(2) = lstSelecao.ListIndex

                            Case "4.7"
                                LocControleIndice(3) = lstSelecao.ListIndex

                            Case "4.1"
                                LocControleIndice(4) = lstSelecao.ListIndex

                            Case "5.2"
                                LocControleIndice(5) = lstSelecao.ListIndex

                            Case "5.3"
                                LocControleIndice(6) = lstSelecao.ListIndex

                            Case "5.4"
                                LocControleIndice(7) = lstSelecao.ListIndex

                            Case "5.5"
                                LocControleIndice(8) = lstSelecao.ListIndex

                        End Select

                    Next
                Else
                    ' Same mapping as above, limited to the first four codes.
                    ReDim LocControleIndice(4)

                    For lintIndice = 0 To (lstSelecao.ListCount - 1)

                        lstSelecao.ListIndex = lintIndice

                        lstrControleOpcao = Mid(lstSelecao.Text, 1, 3)

                        Select Case lstrControleOpcao

                            Case "3.1"
                                LocControleIndice(1) = lstSelecao.ListIndex

                            Case "5.1"
                                LocControleIndice(2) = lstSelecao.ListIndex

                            Case "4.7"
                                LocControleIndice(3) = lstSelecao.ListIndex

                            Case "4.1"
                                LocControleIndice(4) = lstSelecao.ListIndex

                        End Select

                    Next

                End If

                ' Called only after the list and indexes are filled.
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            ' Any exception during setup is passed to supTrataErro instead of being raised.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Errors during unload are ignored so that closing is never stopped.
        On Error Resume Next

        'Restaura Empresa Anterior
        If LoccdEmpresaOutra = glbCdEmpresa Then
            Exit Sub
        End If
        LoccdEmpresaOutra = glbCdEmpresa
        AbreEmpresaProcessa()
    End Sub
End Class
