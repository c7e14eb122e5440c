' Loads one verba record and its related data into the editing controls, and moves incidence
' entries between the positive and negative lists. Mostra_Campo fills the header fields from the
' current snpVerba row. Mostra_Incidencia, Mostra_TipoProcesso and MostraProporcional query the
' company database through supCreateRecordset, keyed by the code in mskcdVerba, so that control
' must already hold the verba code when they run. List entries share one text layout: description,
' " - ", a four-digit incidence code, padding, "#" and a four-digit verba code, sometimes followed
' by "@" and a tipo media code. Maior_Sequencia_Work and the move routines parse that layout back.
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GP.Comum

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Despite its name, this returns the lowest SqCalculo among the verbas referenced by the
    ''' positive and negative incidence lists. When both lists are empty, it returns one more than
    ''' the highest SqCalculo in arrayVerbaSequencia.
    ''' </summary>
    Private Function Maior_Sequencia_Work() As Short
        ' 19999 is the "nothing found" sentinel, so any real SqCalculo of 19999 or more is treated
        ' as absent.
        Dim iSequenciaMIN As Short = 19999
        Dim iCdVerba As Short
        Dim i As Short

        For i = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
            ' Takes the four characters after "#", the verba code, so "... #0123@0004" gives 123.
            ' An entry without "#" makes InStr return 0, and the first four characters are read
            ' instead.
            iCdVerba = Trim(Mid(lstVerbaIncidenciaPositivo.List(i), InStr(lstVerbaIncidenciaPositivo.List(i), "#") + 1, 4))

            ' arrayVerbaApontador maps a verba code to its slot in arrayVerbaSequencia, so the
            ' code must lie within the pointer array's bounds.
            If arrayVerbaSequencia(arrayVerbaApontador(iCdVerba).Apontador).SqCalculo < iSequenciaMIN Then
                iSequenciaMIN = arrayVerbaSequencia(arrayVerbaApontador(iCdVerba).Apontador).SqCalculo
            End If
        Next

        For i = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
            iCdVerba = Trim(Mid(lstVerbaIncidenciaNegativo.List(i), InStr(lstVerbaIncidenciaNegativo.List(i), "#") + 1, 4))

            If arrayVerbaSequencia(arrayVerbaApontador(iCdVerba).Apontador).SqCalculo < iSequenciaMIN Then
                iSequenciaMIN = arrayVerbaSequencia(arrayVerbaApontador(iCdVerba).Apontador).SqCalculo
            End If
        Next

        ' The result is set before the fallback check, so a real minimum found in either list is
        ' returned unchanged.
        Maior_Sequencia_Work = iSequenciaMIN
        ' Example: both lists are empty and the highest SqCalculo in the array is 300, so the
        ' result is 301. Because the search starts at 1, the fallback never returns less than 2.
        If iSequenciaMIN >= 19999 Then
            iSequenciaMIN = 1
            ' Starts at index 1, so element 0 of arrayVerbaSequencia is never considered.
            For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                If arrayVerbaSequencia(x).SqCalculo > iSequenciaMIN Then
                    iSequenciaMIN = arrayVerbaSequencia(x).SqCalculo
                End If
            Next
            Maior_Sequencia_Work = iSequenciaMIN + 1
        End If

    End Function
    ''' <summary>
    ''' Copies the current snpVerba row into the form and keeps the loaded values in the loc
    ''' variables. It then locks type and category when the verba is already a destination in
    ''' VinculoEmpregaticioVerba.
    ''' </summary>
    Private Sub Mostra_Campo()
        Dim snpIncidencia As DAORecordset

        Try

            mskcdVerba.Text = snpVerba("cdVerba").Value

            lblSequencia.Caption = snpVerba("SqCalculo").Value
            ' locSequencia keeps the stored sequence, separate from the caption shown on screen.
            locSequencia = snpVerba("SqCalculo").Value

            txtdsVerba.Text = snpVerba("DsVerba").Value
            txtDsAbreviada.Text = snpVerba("DsAbreviada").Value
            ' A null formula clears the field and sets locFormula to 0, which leaves the formula
            ' field enabled below.
            If Not IsNull(snpVerba("CdFormula").Value) Then
                mskFormula.Text = snpVerba("CdFormula").Value
                lblFormula.Caption = ProcuraFormula(Val(mskFormula.Text))
                locFormula = snpVerba("CdFormula").Value

            Else
                mskFormula.Clear()
                lblFormula.Caption = ""
                locFormula = 0
            End If
            ' Formula codes of 9000 and above make the formula field read-only.
            If locFormula > 8999 Then
                mskFormula.Enabled = False
            Else
                mskFormula.Enabled = True
            End If

            ' Single-letter codes are mapped to combo texts through Procura_listindex. Any
            ' unrecognised or null code leaves the combo with no selection (-1).
            Select Case snpVerba("TpVerba").Value
                Case "F"
                    cboTipo.ListIndex = Procura_listindex(cboTipo, "Folha")
                Case "E"
                    cboTipo.ListIndex = Procura_listindex(cboTipo, "Extra-Folha")
                Case Else
                    cboTipo.ListIndex = -1
            End Select

            '26/08/2009 - inclusão da categoria específica
            Select Case snpVerba("TpCategoria").Value
                Case "P"
                    cboCategoria.ListIndex = Procura_listindex(cboCategoria, "Provento")
                Case "D"
                    cboCategoria.ListIndex = Procura_listindex(cboCategoria, "Desconto")
                Case "V"
                    cboCategoria.ListIndex = Procura_listindex(cboCategoria, "Vantagem")
                Case "F"
                    cboCategoria.ListIndex = Procura_listindex(cboCategoria, "Formadora")
                Case "E"
                    cboCategoria.ListIndex = Procura_listindex(cboCategoria, "Específica")
                Case Else
                    cboCategoria.ListIndex = -1
            End Select
            'Fim - 26/08/2009
            Select Case snpVerba("TpReferencia").Value
                Case "H"
                    cboReferencia.ListIndex = Procura_listindex(cboReferencia, "Horas")
                Case "V"
                    cboReferencia.ListIndex = Procura_listindex(cboReferencia, "Valor")
                Case "D"
                    cboReferencia.ListIndex = Procura_listindex(cboReferencia, "Dias")
                Case "P"
                    cboReferencia.ListIndex = Procura_listindex(cboReferencia, "Percentual")
                Case "U"
                    cboReferencia.ListIndex = Procura_listindex(cboReferencia, "Unidade")
                Case Else
                    cboReferencia.ListIndex = -1
            End Select


            ' These indexes are snapshotted before the 1005/1007 override below, so locCategoria
            ' keeps the category stored in the database.
            locTipo = cboTipo.ListIndex
            locCategoria = cboCategoria.ListIndex
            locReferencia = cboReferencia.ListIndex
            cboTipo.Enabled = True
            cboCategoria.Enabled = True

            ' If this query fails, the sub exits with type and category enabled and skips the
            ' category override and the proportional-grid switch.
            If Not supCreateRecordset("SELECT * from VinculoEmpregaticioVerba where cdVerbaDestino = " & snpVerba("cdVerba").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpIncidencia) Then
                Exit Sub
            End If
            ' Any linking row at all is enough to block changes to type and category.
            If Not (snpIncidencia.EOF) Then
                cboTipo.Enabled = False
                cboCategoria.Enabled = False
            Else
                cboTipo.Enabled = True
                cboCategoria.Enabled = True
            End If
            snpIncidencia.Close()

            ' Verbas 1005 and 1007 always show category index 3 and cannot change it, whatever the
            ' record holds.
            If mskcdVerba.Text = "1005" Or mskcdVerba.Text = "1007" Then
                cboCategoria.ListIndex = 3
                cboCategoria.Enabled = False

            End If

            ' The proportional grid is enabled or disabled purely by combo position (0 or 2), so
            ' reordering the reference combo changes this rule.
            If cboReferencia.ListIndex = 0 Or cboReferencia.ListIndex = 2 Then
                trgProporcional.Enabled = False
            Else
                trgProporcional.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds three lists for the verba in mskcdVerba: incidences it belongs to, split into
    ''' positive and negative by inOperacao, and the remaining available incidences.
    ''' </summary>
    Private Sub Mostra_Incidencia()
        Dim snpIncidencia As DAORecordset
        Dim snpNaoIncidencia As DAORecordset

        Dim locDescricao As String = ""

        Try

            ' The aliases IcdIncidencia and IcdVerba give names to columns that also appear twice
            ' through IncidenciaCalculo.* and VerbaIncidencia.*. Rows come out ordered by
            ' incidence code.
            If Not supCreateRecordset("SELECT IncidenciaCalculo.cdIncidencia AS IcdIncidencia" & _
                                        ", IncidenciaCalculo.cdVerba AS IcdVerba" & _
                                        ", VerbaIncidencia.cdVerba AS VcdVerba" & _
                                        ", IncidenciaCalculo.*, VerbaIncidencia.*" & _
                                        " FROM IncidenciaCalculo, VerbaIncidencia" & _
                                        " WHERE IncidenciaCalculo.cdIncidencia = VerbaIncidencia.cdIncidencia" & _
                                        " AND VerbaIncidencia.cdVerba = " & Val(mskcdVerba.Text) & _
                                        " AND IncidenciaCalculo.cdIncidencia IN " & _
                                        " (SELECT VerbaIncidencia.cdIncidencia" & _
                                        " FROM VerbaIncidencia" & _
                                        " WHERE VerbaIncidencia.cdVerba = " & Val(mskcdVerba.Text) & ")" & _
                                        " ORDER BY IncidenciaCalculo.cdIncidencia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpIncidencia) Then

                Exit Sub

            End If

            lstIncidencia.Clear()
            lstVerbaIncidenciaPositivo.Clear()
            lstVerbaIncidenciaNegativo.Clear()

            ' Only an inOperacao of exactly "+" goes to the positive list; every other value, null
            ' included, goes to the negative one.
            While Not snpIncidencia.EOF
                locDescricao = VerificaDescricaoIncidencia(snpIncidencia("dsIncidencia").Value)
                If snpIncidencia("inOperacao").Value = "+" Then
                    ' The 60 spaces separate the visible text from the "#" verba code and the "@"
                    ' tipo media code that other routines parse from the same string.
                    lstVerbaIncidenciaPositivo.AddItem(locDescricao & " - " & VB6Methods.Format6(snpIncidencia("IcdIncidencia").Value, "0000", 0, 0) & Space(60) & _
                        "#" & VB6Methods.Format6(snpIncidencia("IcdVerba").Value, "0000", 0, 0) & "@" & VB6Methods.Format6(snpIncidencia("cdTipoMedia").Value, "0000", 0, 0), -1)
                Else
                    lstVerbaIncidenciaNegativo.AddItem(locDescricao & " - " & VB6Methods.Format6(snpIncidencia("IcdIncidencia").Value, "0000", 0, 0) & Space(60) & _
                        "#" & VB6Methods.Format6(snpIncidencia("IcdVerba").Value, "0000", 0, 0) & "@" & VB6Methods.Format6(snpIncidencia("cdTipoMedia").Value, "0000", 0, 0), -1)
                End If

                snpIncidencia.MoveNext()

            End While
            snpIncidencia.Close()

            lstIncidencia.Clear()

            ' Lists incidences not linked to this verba whose own cdVerba is a different verba.
            ' These entries carry no "@" part.
            If Not supCreateRecordset("SELECT * FROM Incidenciacalculo" & _
                        " WHERE cdVerba <> " & Val(mskcdVerba.Text) & _
                        " AND cdincidencia NOT IN " & _
                        "(SELECT cdIncidencia FROM VerbaIncidencia WHERE CdVerba = " & Val(mskcdVerba.Text) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpNaoIncidencia) Then
                Exit Sub
            End If

            While Not snpNaoIncidencia.EOF
                locDescricao = VerificaDescricaoIncidencia(snpNaoIncidencia("dsIncidencia").Value)

                ' Every unlinked incidence goes to the available list, even if one of the branches
                ' below also adds it to the positive list.
                lstIncidencia.AddItem(locDescricao & " - " & VB6Methods.Format6(snpNaoIncidencia("cdIncidencia").Value, "0000", 0, 0) & Space(60) & _
                    "#" & VB6Methods.Format6(snpNaoIncidencia("cdVerba").Value, "0000", 0, 0), -1)

                ' Uses the category currently selected in cboCategoria, which Mostra_Campo sets
                ' from the record. Index 0 adds incidence 3242, index 1 adds 3243 except for
                ' verbas 1245, 1252 and 1045, and index 3 adds 3244 except for verbas 1005 and
                ' 1007.
                If cboCategoria.ListIndex = 0 And _
                    snpNaoIncidencia("cdIncidencia").Value = 3242 Then
                    lstVerbaIncidenciaPositivo.AddItem(locDescricao & " - " & VB6Methods.Format6(snpNaoIncidencia("cdIncidencia").Value, "0000", 0, 0) & Space(60) & _
                        "#" & VB6Methods.Format6(snpNaoIncidencia("cdVerba").Value, "0000", 0, 0), -1)

                ElseIf cboCategoria.ListIndex = 1 And _
                    snpNaoIncidencia("cdIncidencia").Value = 3243 And _
                    mskcdVerba.Text <> "1245" And _
                    mskcdVerba.Text <> "1252" And _
                    mskcdVerba.Text <> "1045" Then
                    lstVerbaIncidenciaPositivo.AddItem(locDescricao & " - " & VB6Methods.Format6(snpNaoIncidencia("cdIncidencia").Value, "0000", 0, 0) & Space(60) & _
                        "#" & VB6Methods.Format6(snpNaoIncidencia("cdVerba").Value, "0000", 0, 0), -1)

                ElseIf cboCategoria.ListIndex = 3 And _
                    snpNaoIncidencia("cdIncidencia").Value = 3244 And
                    mskcdVerba.Text <> "1005" And
                    mskcdVerba.Text <> "1007" Then
                    lstVerbaIncidenciaPositivo.AddItem(locDescricao & " - " & VB6Methods.Format6(snpNaoIncidencia("cdIncidencia").Value, "0000", 0, 0) & Space(60) & _
                        "#" & VB6Methods.Format6(snpNaoIncidencia("cdVerba").Value, "0000", 0, 0), -1)

                End If
                snpNaoIncidencia.MoveNext()

            End While
            snpNaoIncidencia.Close()

            ' Runs only after all three lists are filled.
            Atualiza_ListaIncidencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills lstProcesso with the process types linked to the verba and lstTipoProcesso with the
    ''' unlinked ones, then hands off to TipoProcessoNaoFormadora and subSalvaTiposProcessosVerba.
    ''' </summary>
    Private Sub Mostra_TipoProcesso()
        Dim snpTipoProcesso As DAORecordset

        Try

            If Not supCreateRecordset("SELECT * FROM VerbaTipoProcesso WHERE CdVerba= " & Val(mskcdVerba.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpTipoProcesso) Then
                Exit Sub

            End If

            ' Both lists are cleared before the queries run, so a failed second query leaves only
            ' the linked types listed.
            lstTipoProcesso.Clear()
            lstProcesso.Clear()

            ' The flag is reset on every load before the linked rows are checked.
            glfProcesso05 = False

            While Not snpTipoProcesso.EOF

                If VB6Methods.Format6(snpTipoProcesso("cdTipoProcesso").Value, "000", 0, 0) = "5" Then
                    glfProcesso05 = True
                End If


                If VB6Methods.Format6(snpTipoProcesso("cdTipoProcesso").Value, "000", 0, 0) = "8" Then
                    glfProcesso05 = True
                End If

                lstProcesso.AddItem(VB6Methods.Format6(snpTipoProcesso("cdTipoProcesso").Value, "000", 0, 0) & " - " & _
                                    Pesquisa_TipoProcesso(snpTipoProcesso("cdTipoProcesso").Value), -1)

                snpTipoProcesso.MoveNext()
            End While

            ' The NOT IN subquery makes the two lists disjoint: each process type lands in exactly
            ' one of them.
            If Not supCreateRecordset("SELECT TipoProcesso.* FROM TipoProcesso" & _
                        " WHERE cdTipoProcesso NOT IN" & _
                        " (SELECT cdTipoProcesso FROM VerbaTipoProcesso WHERE cdVerba = " & Val(mskcdVerba.Text) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpTipoProcesso) Then
                Exit Sub
            End If


            While Not snpTipoProcesso.EOF
                lstTipoProcesso.AddItem(VB6Methods.Format6(snpTipoProcesso("cdTipoProcesso").Value, "000", 0, 0) & " - " & snpTipoProcesso("dsTipoProcesso").Value, -1)
                snpTipoProcesso.MoveNext()
            End While


            snpTipoProcesso.Close()

            ' The two calls below run only after both lists are complete, so they see the final
            ' linked and unlinked sets.
            TipoProcessoNaoFormadora()

            '------------------------- salva antes de mudar tela 21/07/2016 ----


            subSalvaTiposProcessosVerba()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the proportionality flags, reads them from VerbaTipoCalculo, and then refreshes the
    ''' absence grids and their enabling. It has no Try block, so errors reach the caller.
    ''' </summary>
    Private Sub MostraProporcional()

        Dim iCont As Short

        ' Every entry from index 1 up starts as "Não", so a verba with no VerbaTipoCalculo rows
        ' shows everything off.
        For iCont = 1 To VB6ArrayMethods.UBound6(locArrayProporcional, 1)
            locArrayProporcional(iCont).campo2 = "Não"
            locArrayProporcional(iCont).campo3 = "Não"
            locArrayProporcional(iCont).campo4 = "Não"
            locArrayProporcional(iCont).campo5 = "Não"
            locArrayProporcional(iCont).campo6 = "Não"

        Next iCont

        ' Rows are ordered by cdTipocalculo, which decides which row is read last.
        If Not supCreateRecordset("SELECT * FROM VerbaTipoCalculo WHERE CdVerba= " & Val(mskcdVerba.Text) & " ORDER BY cdTipocalculo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenStatic, glbPlataforma, snpWork) Then
            Exit Sub

        End If
        While Not snpWork.EOF
            ' x is 1 for every row, so each record overwrites entry 1, and the flags of the row
            ' with the highest cdTipocalculo remain.
            x = 1
            If x > 0 Then
                ' Only an exact "S" becomes "Sim"; any other value becomes "Não".
                locArrayProporcional(x).campo2 = If(snpWork("inAdmissao").Value = "S", "Sim", "Não")
                locArrayProporcional(x).campo3 = If(snpWork("inDemissao").Value = "S", "Sim", "Não")
                locArrayProporcional(x).campo4 = If(snpWork("inAfastamento").Value = "S", "Sim", "Não")
                locArrayProporcional(x).campo5 = If(snpWork("inAusencia").Value = "S", "Sim", "Não")
                locArrayProporcional(x).campo6 = If(snpWork("InFerias").Value = "S", "Sim", "Não")

            End If

            snpWork.MoveNext()
        End While

        ' Both grids are filled with 9 as the first argument and the verba code converted to
        ' Short.
        Call subPopularGridAfastamentos(9, CShort(Val(mskcdVerba.Text)))

        Call subPopularGridFaltas(9, CType(Val(mskcdVerba.Text), Short))

        ' campo4 holds the afastamento flag and campo5 the ausencia flag, so entry 1 alone decides
        ' whether the personalised grids are enabled.
        HabilitarAfastamentosPersonalizados(locArrayProporcional(1).campo4)
        HabilitarFaltasPersonalizadas(locArrayProporcional(1).campo5)

        snpWork.Close()

        trgProporcional.Refresh(0)
    End Sub

    ''' <summary>
    ''' Copies each selected negative entry into the positive list, unless
    ''' RubricaIncidenciaCriticaINCLUI rejects it. The positive list is then refreshed, and the
    ''' rubrica fields only when something moved.
    ''' </summary>
    Private Sub Move_IncidenciaNegativoPositivo()
        Dim locCodigo As Short
        Dim i As Short

        Dim locDescricao As String = ""

        Try

            Dim locHouveAlteracao As Boolean = False

            For i = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
                If lstVerbaIncidenciaNegativo.Selected(i) Then
                    ' Reads the four-character incidence code after the first "- ", so a
                    ' description that itself contains "- " would shift this read.
                    locCodigo = Trim(Mid(lstVerbaIncidenciaNegativo.List(i), InStr(lstVerbaIncidenciaNegativo.List(i), "- ") + 2, 4))
                    locDescricao = lstVerbaIncidenciaNegativo.List(i)
                    ' The description passed to the check is everything before "#", which includes
                    ' the incidence code but not the hidden verba and tipo media parts.
                    locDescricao = Trim(Mid(locDescricao, 1, InStr(locDescricao, "#") - 1))

                    ' A True result blocks the entry. The entry is added here without being
                    ' removed from the negative list.
                    If Not RubricaIncidenciaCriticaINCLUI(locCodigo, locDescricao) Then
                        lstVerbaIncidenciaPositivo.AddItem(lstVerbaIncidenciaNegativo.List(i), -1)
                        locHouveAlteracao = True
                    End If

                End If

            Next

            ' Runs even when nothing was selected or every entry was blocked.
            Atualiza_ListaPositivo()

            If locHouveAlteracao Then

                RubricaAtualizaCampos()
                RubricaHabilitaCampos()
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Walks the selected positive entries, refreshes the negative list, and updates the rubrica
    ''' fields only if a change was recorded.
    ''' </summary>
    Private Sub Move_IncidenciaPositivoNegativo()
        Dim i As Short

        Try
            Dim locHouveAlteracao As Boolean = False


            ' The InStr tests below search the whole entry text, so a code such as 3242 matches
            ' wherever it appears, including the hidden verba code after "#".
            For i = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
                If lstVerbaIncidenciaPositivo.Selected(i) Then
                    ' se incidencia for INSS INCIDENCIA
                    If InStr(lstVerbaIncidenciaPositivo.List(i), "3242") > 0 Then ' Como existiam 1005 e 1007 sendo subtraidas da 1008, então a 3242 não pode ser negativa
                    ElseIf InStr(lstVerbaIncidenciaPositivo.List(i), "3243") > 0 Then
                        If mskcdVerba.Text = "1245" Or
                        mskcdVerba.Text = "1252" Or
                        mskcdVerba.Text = "1045" _
                    Then ' Se comentar mais dois if´s do IR estará liberado
                        End If


                    ElseIf InStr(lstVerbaIncidenciaPositivo.List(i), "3244") > 0 Then ' Força Estadual: apenas executado se não for IR ou força estadual

                        ' se verba for 1005 e 1007

                        If mskcdVerba.Text = "1005" Or
                        mskcdVerba.Text = "1007" Then

                        End If

                    End If

                End If

            Next

            ' Runs whether or not any entry matched the tests above.
            Atualiza_ListaNegativo()

            ' RubricaAtualizaCampos and RubricaHabilitaCampos run only when locHouveAlteracao was
            ' set during the scan, in the same way as the negative-to-positive move.
            If locHouveAlteracao Then

                RubricaAtualizaCampos()
                RubricaHabilitaCampos()
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
