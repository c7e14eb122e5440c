' Loads, formats, clears and queries the in-memory field table TabBoletim for the current
' registration type typed in mskcdtipocadastro. MoveValoresForm copies the open recordset
' snpCadastroVariavel into TabBoletim, formats numeric fields, snapshots each value as the
' previous content and mirrors it into the sheet tables and TabVariavel. MoveValoresPadrao reopens
' that same recordset on the default-values table and repeats this only for fields past the first
' sheet. MontaWhere and MontaChaveLogCadastro read the first tgrBoletim(1).Rows entries of
' TabBoletim to build a key. LimpaForm resets every table, grid and recordset before the next
' load.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Math
Imports SULibrary
Imports SUControls


Partial Public Class clrBoletimVariavel
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns the current content of the first TabBoletim entry with the given field number,
    ''' formatted by its size and decimals. It also leaves that field's type in the class field
    ''' loctpCampo as a side effect.
    ''' </summary>
    Private Function funProcuraConteudoCampo(ByVal PCDTIPOCADASTRO As Object, ByVal pnrCampo As Object) As String
        Dim strRetorno As String
        Dim strFormato As String = ""
        Dim strConteudo As String = ""
        strRetorno = "0"
        Dim i As Short, posCampo As Short, nrDecimais As Short, nrTamanho As Short
        ' The search starts at index 1, so entry 0 is never matched.
        For i = 1 To VB6ArrayMethods.UBound6(TabBoletim, 1)
            If TabBoletim(i).nrCampoBoletim = pnrCampo Then
                If modRotinas.IsNull(TabBoletim(i).dsConteudoAtual) Then
                    ' A null content becomes 0 for numeric fields and a single space for every
                    ' other type.
                    strConteudo = If(TabBoletim(i).tpCampo = "N", 0, " ")
                Else
                    strConteudo = TabBoletim(i).dsConteudoAtual
                End If
                nrTamanho = TabBoletim(i).vlTamanhoCampo
                nrDecimais = TabBoletim(i).vlDecimaisCampo
                loctpCampo = TabBoletim(i).tpCampo
                posCampo = i
                Exit For
            End If
        Next
        ' The loop runs past the upper bound only when no entry matched. The field is then treated
        ' as a 16-wide numeric with no decimals and empty content.
        If i > VB6ArrayMethods.UBound6(TabBoletim, 1) Then
            nrTamanho = 16
            nrDecimais = 0
            loctpCampo = "N"
            posCampo = 1
        End If
        If posCampo <> 0 Then
            If loctpCampo = "N" Then
                If nrDecimais = 0 Then
                    strFormato = VB6Methods.String6(nrTamanho, "&")
                Else
                    ' Example: size 10 with 2 decimals gives 6 '#' then "0." then "00", so the
                    ' mask is "######0.00" and is 10 characters wide.
                    strFormato = VB6Methods.String6(nrTamanho - (2 + nrDecimais), "#") & "0." & VB6Methods.String6(nrDecimais, "0")
                End If
                strRetorno = VB6Methods.Format6(strConteudo, strFormato, 0, 0)
            Else
                strRetorno = strConteudo
            End If
        End If
        Return strRetorno
    End Function

    ''' <summary>
    ''' Looks up the description of one code in VAR_TABELADECAMPO for a type and field number. It
    ''' returns "" when no row matches or the recordset can't be created.
    ''' </summary>
    Private Function funProcuraTabelaDeCampo(ByVal PCDTIPOCADASTRO As Object, ByVal PNRCAMPOBOLETIM As Object, ByVal pcdTabelaCampo As Object) As String
        Dim strRetorno As String = ""
        modSULIB.glbSQL = "SELECT * FROM VAR_TABELADECAMPO WHERE "
        ' The code is trimmed, wrapped in double quotes and passed through supDuplicaAspas, so
        ' quotes inside it don't end the literal.
        modSULIB.glbSQL = modSULIB.glbSQL & ("cdTipoCadastro = " & PCDTIPOCADASTRO & " And nrCampoBoletim = " & PNRCAMPOBOLETIM & " And cdTabelaCampo = " & """" & modSULIB.supDuplicaAspas(Trim(pcdTabelaCampo)) & """")
        Dim rsTabela As DAORecordset = Nothing
        ' The record is read only when supCreateRecordset returns True, since Not True is 0.
        If (Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsTabela)) = 0 Then
            If Not rsTabela.EOF Then
                strRetorno = rsTabela("dsTabelaCampo").Value
            End If
            rsTabela.Close()
        End If
        Return strRetorno
    End Function

    ''' <summary>
    ''' Resets the form to an empty state. It disables the main panel and buttons while clearing,
    ''' then re-enables the panel and focuses the first grid that has rows.
    ''' </summary>
    Private Sub LimpaForm()
        locAtivaButtonBarLostFocus = False
        locAtivaGridLostFocus = False
        Dim i As Short
        ' This loop starts at 0, unlike the other TabBoletim loops, so entry 0 is cleared too.
        For i = 0 To VB6ArrayMethods.UBound6(TabBoletim, 1)
            TabBoletim(i).dsConteudoAtual = ""
            TabBoletim(i).dsConteudoAnterior = ""
            If TabBoletim(i).tpCampo = "N" Then
                ' Numeric fields restart as 0, or as zero with a decimal comma when they have
                ' decimals, e.g. 2 decimals gives "0,00".
                TabBoletim(i).dsConteudoAtual = If(TabBoletim(i).vlDecimaisCampo = 0, 0, "0," & VB6Methods.String6(TabBoletim(i).vlDecimaisCampo, "0"))
            End If
        Next
        For i = 0 To VB6ArrayMethods.UBound6(TabBoletimFicha1, 1)
            TabBoletimFicha1(i).dsConteudoAtual = ""
            TabBoletimFicha1(i).dsCodigo = ""
        Next
        For i = 0 To VB6ArrayMethods.UBound6(TabBoletimFicha2, 1)
            TabBoletimFicha2(i).dsConteudoAtual = ""
            TabBoletimFicha2(i).dsCodigo = ""
        Next
        For i = 0 To VB6ArrayMethods.UBound6(TabBoletimFicha3, 1)
            TabBoletimFicha3(i).dsConteudoAtual = ""
            TabBoletimFicha3(i).dsCodigo = ""
        Next
        For i = 0 To VB6ArrayMethods.UBound6(TabBoletimFicha4, 1)
            TabBoletimFicha4(i).dsConteudoAtual = ""
            TabBoletimFicha4(i).dsCodigo = ""
        Next
        For i = 0 To VB6ArrayMethods.UBound6(TabBoletimFicha5, 1)
            TabBoletimFicha5(i).dsConteudoAtual = ""
            TabBoletimFicha5(i).dsCodigo = ""
        Next
        For i = 0 To VB6ArrayMethods.UBound6(TabBoletimFicha6, 1)
            TabBoletimFicha6(i).dsConteudoAtual = ""
            TabBoletimFicha6(i).dsCodigo = ""
        Next
        ' Each of the six grids is rewound to row 0 and redrawn so it shows the cleared sheet
        ' tables.
        For i = 1 To 6
            tgrBoletim(i).RowIndex = 0
            tgrBoletim(i).Refresh(0)
        Next
        picPrincipal.Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Campos").Enabled = False
        sbbButtonBar.Buttons("Padrão").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        lblMensagem.Caption = ""
        ' Errors are ignored from here on, so closing a recordset that was never opened does not
        ' stop the reset.
        On Error Resume Next
        snpCadastro.Close()
        snpEnderCorr.Close()
        snpCadastroVariavel.Close()
        snpCadastroPadrao.Close()
        snpCadastroPadraoN.Close()
        picPrincipal.Enabled = True
        tgrBoletim(1).Enabled = True
        tgrBoletim(1).RowIndex = 1
        ' Focus goes to the first grid, in index order, that has at least one row.
        For i = 1 To VB6ArrayMethods.UBound6(locTabItens, 1)
            If tgrBoletim(i).Rows > 0 Then
                modSULIB.supVoltaCampo(tgrBoletim(i))
                Exit For
            End If
        Next
        ' The two window messages are posted only in the desktop environment.
        If modSULIB.supAmbienteDesktop() Then
            PostMessage(Me.Form.hWnd, 1222, 0, 0)
            PostMessage(Me.Form.hWnd, 1223, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Concatenates the current contents of the entries shown as rows in grid 1 and trims the
    ''' result, giving a single text key for the log.
    ''' </summary>
    Private Function MontaChaveLogCadastro() As String
        Dim strChave As String = ""
        Dim i As Short
        For i = 1 To tgrBoletim(1).Rows
            strChave = strChave & TabBoletim(i).dsConteudoAtual
        Next
        Return Trim(strChave)
    End Function

    ''' <summary>
    ''' Builds an equality filter over the same entries MontaChaveLogCadastro uses. Example: field 3
    ''' type A holding O'Neil and field 5 numeric holding 12 give " Where  campo3 = 'O''Neil' and
    ''' campo5 = 12". If grid 1 has no rows, only " Where " is returned.
    ''' </summary>
    Private Function MontaWhere() As String
        Dim strWhere As String = " Where "
        Dim i As Short
        For i = 1 To tgrBoletim(1).Rows
            strWhere = strWhere & " campo" & CStr(TabBoletim(i).nrCampoBoletim) & " = "
            If TabBoletim(i).tpCampo = "A" Then
                strWhere = strWhere & ("'" & Replace(Convert.ToString(TabBoletim(i).dsConteudoAtual), "'", "''") & "'")
            ElseIf TabBoletim(i).tpCampo = "D" Then
                ' Dates are written as #mm/dd/yyyy# literals whatever the display format is.
                strWhere = strWhere & "#" & VB6Methods.Format6(TabBoletim(i).dsConteudoAtual, "mm/dd/yyyy", 0, 0) & "#"
            Else
                strWhere = strWhere & TabBoletim(i).dsConteudoAtual
            End If
            If i <> tgrBoletim(1).Rows Then
                strWhere &= " and "
            End If
        Next
        Return strWhere
    End Function

    ''' <summary>
    ''' Fills TabBoletim from the current row of snpCadastroVariavel. Only entries whose table name
    ''' matches Var_Tabela plus the type code take a value from it, but every entry is formatted,
    ''' snapshotted and mirrored.
    ''' </summary>
    Private Sub MoveValoresForm()
        Dim i As Short
        Dim strFormato As String = ""
        For i = 1 To VB6ArrayMethods.UBound6(TabBoletim, 1)
            If UCase(TabBoletim(i).nmTabela) = UCase("Var_Tabela") & mskcdtipocadastro.Text Then
                If snpCadastroVariavel.EOF Then
                    ' With no current row or a null column, type A gets a space, type D gets ""
                    ' and any other type gets 0.
                    TabBoletim(i).dsConteudoAtual = If(TabBoletim(i).tpCampo = "A", " ", If(TabBoletim(i).tpCampo = "D", "", 0))
                ElseIf modRotinas.IsNull(snpCadastroVariavel(TabBoletim(i).dsIdentificacaoCampo).Value) Then
                    TabBoletim(i).dsConteudoAtual = If(TabBoletim(i).tpCampo = "A", " ", If(TabBoletim(i).tpCampo = "D", "", 0))
                Else
                    TabBoletim(i).dsConteudoAtual = snpCadastroVariavel(TabBoletim(i).dsIdentificacaoCampo).Value
                End If
            End If
            If TabBoletim(i).tpCampo = "N" Then
                Select Case TabBoletim(i).vlDecimaisCampo
                    Case 0
                        strFormato = VB6Methods.String6(TabBoletim(i).vlTamanhoCampo, "&")
                    Case Else
                        strFormato = VB6Methods.String6(TabBoletim(i).vlTamanhoCampo - (2 + TabBoletim(i).vlDecimaisCampo), "#") & "0." & VB6Methods.String6(TabBoletim(i).vlDecimaisCampo, "0")
                End Select
                ' Numeric content is reformatted with the same mask funProcuraConteudoCampo
                ' builds, so stored text matches the displayed width.
                TabBoletim(i).dsConteudoAtual = VB6Methods.Format6(TabBoletim(i).dsConteudoAtual, strFormato, 0, 0)
            End If
            TabBoletim(i).dsConteudoAnterior = TabBoletim(i).dsConteudoAtual
            If TabBoletim(i).tpCampo = "D" And TabBoletim(i).dsConteudoAtual = "" Then
                ' An empty date keeps the literal text Null as its previous value instead of "".
                TabBoletim(i).dsConteudoAnterior = "Null"
            End If
            ' Copies entry i into its sheet table so the grids show the new value.
            AtualizaTabBoletimFichas(1, i)
            If UCase(TabBoletim(i).nmTabela) = UCase("Variavel") & mskcdtipocadastro.Text Then
                ' TabVariavel is indexed by the column's ordinal position minus
                ' locOrdinalPositionInicial, so the column must exist in snpCadastroVariavel.
                TabVariavel(snpCadastroVariavel.Fields(TabBoletim(i).dsIdentificacaoCampo).OrdinalPosition - locOrdinalPositionInicial).dsConteudoAtual = TabBoletim(i).dsConteudoAnterior
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces snpCadastroVariavel with the default-values table for the current type and applies
    ''' it like MoveValoresForm. Entries on sheet 1 (nrFicha of 1 or less) keep their values.
    ''' </summary>
    Private Sub MoveValoresPadrao()
        ' The previous recordset is closed first. If the new query fails or returns no rows,
        ' snpCadastroVariavel stays without the earlier data and TabBoletim is left unchanged.
        snpCadastroVariavel.Close()
        modSULIB.glbSQL = "Select * from Var_TabelaPadrao" & mskcdtipocadastro.Text
        If (Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpCadastroVariavel)) = 0 AndAlso Not snpCadastroVariavel.EOF Then
            Dim i As Short
            Dim strFormato As String = ""
            For i = 1 To VB6ArrayMethods.UBound6(TabBoletim, 1)
                If TabBoletim(i).nrFicha > 1 Then
                    If UCase(TabBoletim(i).nmTabela) = UCase("Var_Tabela") & mskcdtipocadastro.Text Then
                        If snpCadastroVariavel.EOF Then
                            TabBoletim(i).dsConteudoAtual = If(TabBoletim(i).tpCampo = "A", " ", If(TabBoletim(i).tpCampo = "D", "", 0))
                        ElseIf modRotinas.IsNull(snpCadastroVariavel(TabBoletim(i).dsIdentificacaoCampo).Value) Then
                            TabBoletim(i).dsConteudoAtual = If(TabBoletim(i).tpCampo = "A", " ", If(TabBoletim(i).tpCampo = "D", "", 0))
                        Else
                            TabBoletim(i).dsConteudoAtual = snpCadastroVariavel(TabBoletim(i).dsIdentificacaoCampo).Value
                        End If
                    End If
                    If TabBoletim(i).tpCampo = "N" Then
                        Select Case TabBoletim(i).vlDecimaisCampo
                            Case 0
                                strFormato = VB6Methods.String6(TabBoletim(i).vlTamanhoCampo, "&")
                            Case Else
                                strFormato = VB6Methods.String6(TabBoletim(i).vlTamanhoCampo - (2 + TabBoletim(i).vlDecimaisCampo), "#") & "0." & VB6Methods.String6(TabBoletim(i).vlDecimaisCampo, "0")
                        End Select
                        TabBoletim(i).dsConteudoAtual = VB6Methods.Format6(TabBoletim(i).dsConteudoAtual, strFormato, 0, 0)
                    End If
                    TabBoletim(i).dsConteudoAnterior = TabBoletim(i).dsConteudoAtual
                    If TabBoletim(i).tpCampo = "D" And TabBoletim(i).dsConteudoAtual = "" Then
                        TabBoletim(i).dsConteudoAnterior = "Null"
                    End If
                    AtualizaTabBoletimFichas(1, i)
                    If UCase(TabBoletim(i).nmTabela) = UCase("Variavel") & mskcdtipocadastro.Text Then
                        TabVariavel(snpCadastroVariavel.Fields(TabBoletim(i).dsIdentificacaoCampo).OrdinalPosition - locOrdinalPositionInicial).dsConteudoAtual = TabBoletim(i).dsConteudoAnterior
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Entering the type code field has no handling in this class.
    ''' </summary>
    Public Sub mskcdTipoCadastro_Enter()
    End Sub

End Class
