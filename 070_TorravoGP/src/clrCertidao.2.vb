' Event handlers and print headers for a form controller with three editable grids: tgrDocto,
' tgrEfetiv and tgrAto. Each grid is backed by an array (glfDoc, glfEfet, glfAto) whose elements
' hold a code in campo1 and its looked-up description in campo2. Row insert and delete handlers
' store the grid's name in glfControle and then call shared routines that take no arguments.
' Lookup buttons fill the shared glb* globals, call a generic query dialog and read the user's
' choice back from glbItemSelect. The file also holds the page headers for the legal acts and
' effectiveness sections of a printout, the button-bar dispatch and two text-code lookup buttons.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCertidao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Declared through an interface type with WithEvents; the only handler shown for it is the
    ''' Leave validation further down.
    ''' </summary>
    Public WithEvents cboClassificacao As SUControls.ISUComboBox

    ''' <summary>
    ''' The shared excluilinha takes no parameters, so glfControle must be set to "Documento" before
    ''' the call; that field is the only way the grid name reaches it.
    ''' </summary>
    Public Sub tgrDocto_RowDelete(ByVal Row As Integer)
        Try

            glfControle = "Documento"
            excluilinha()

        Catch ex As Exception
            ' Each Try block in this class reports failures by passing the legacy Err object, not
            ' ex, to supTrataErro.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' KeyAscii is passed by reference, so any value assigned to it during handling goes back to
    ''' the grid's key processing.
    ''' </summary>
    Public Sub tgrDocto_KeyPress(ByRef KeyAscii As Short)
        Try

            supTGKeyPress(Me.tgrDocto, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrDocto_RowChange()
        Try
            supTGRowChange(Me.tgrDocto)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 1, the code column, is validated. A code is accepted only if no other row
    ''' already has it and a description can be found for it. The description goes into campo2 and
    ''' the code into campo1.
    ''' </summary>
    Public Sub tgrDocto_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try
            ' If the generic field validation fails, the handler leaves without changing Cancel or
            ' the array.
            If supValidaCampo(Me.tgrDocto) = False Then Exit Sub
            glfControle = "Documento"

            Select Case Col
                Case 1
                    If Value = "" Then
                        ' A blank code is accepted without a refresh on any row above the last.
                        ' For example, with UBound 3, a blank on row 2 exits here, while a blank
                        ' on row 3 falls through to the refresh at the end.
                        If Row < VB6ArrayMethods.UBound6(glfDoc, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        ' Codes are compared numerically with Val, so "07" typed on row 2 is
                        ' rejected when row 1 already holds "7". The x <> Row test keeps a row
                        ' from matching its own old value.
                        For x = 1 To VB6ArrayMethods.UBound6(glfDoc, 1)
                            If Val(glfDoc(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Tipo de documento já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        ' campo2 is overwritten before the check, so a rejected code leaves this
                        ' row's description empty while campo1 still holds the previous code.
                        Me.glfDoc(Row).campo2 = Trim(BuscaDescricao("TipoDocumentoLegal", Val(Value), "cdTipoDocumentoLegal", "dsTipoDocumentoLegal", ""))
                        If Me.glfDoc(Row).campo2 = "" Then
                            supSMsgBox("Tipo de documento não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            Me.glfDoc(Row).campo1 = Value
                            Me.tgrDocto.Refresh(0)
                        End If
                    End If
            End Select
            Me.tgrDocto.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrEfetiv_CellChange()
        Try
            supTGCellChange(Me.tgrEfetiv)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' If the description column (2) is clicked on a row that has no code yet, focus is moved back
    ''' to the code column.
    ''' </summary>
    Public Sub tgrEfetiv_Click()
        Try
            With Me.tgrEfetiv
                Select Case .ColumnIndex
                    Case 2 To 2
                        If glfEfet(.RowIndex).campo1 = "" Then
                            .ColumnIndex = 1
                        End If
                End Select
            End With
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The lookup dialog is driven entirely by shared globals. All of them must be assigned before
    ''' supConsultaTabela runs. glbNomeColunas and glbTamanhoColunas each list three entries, one
    ''' per field in glbCampo.
    ''' </summary>
    Public Sub tgrEfetiv_ButtonClick()
        Try

            If Me.tgrEfetiv.ColumnIndex = 1 Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Tipo Efetividade"
                glbNomeTabela = "TipoEfetividade"
                glbCampo = "@[cdTipoEfetividade] [sgTipoEfetividade] " & _
                  "[DsTipoEfetividade]"
                glbNomeColunas = "[Código] [Sigla] [Descrição]"
                glbTamanhoColunas = "8 8 40"
                glbRetorno = "cdTipoEfetividade"
                glbSQL = "SELECT * " & vbCrLf & _
                         "                            FROM TipoEfetividade" & vbCrLf & _
                         "                           WHERE cdTipoEfetividade > 0 " & vbCrLf & _
                         "                        ORDER BY cdTipoEfetividade"

                supConsultaTabela("", Nothing)
                ' These two shared parameters are reset to "0" after the dialog returns.
                glbParametro = "0"
                glbParametro1 = "0"

                ' A non-empty glbItemSelect means the user picked a row. The value is pushed into
                ' the current grid cell and a TAB keystroke moves on. glbItemSelect is then set to
                ' Null so a later lookup does not see this selection.
                If glbItemSelect <> "" Then
                    supTGItemSelect(Me.tgrEfetiv)
                    modRotinas.SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The grid pulls cell text from glfEfet on demand. Columns other than 1 and 2 leave Value as
    ''' the grid passed it.
    ''' </summary>
    Public Sub tgrEfetiv_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try

            Select Case Col
                Case 1
                    Value = glfEfet(Row).campo1
                Case 2
                    Value = glfEfet(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrEfetiv_Enter()
        Try
            supTGGotFocus(Me.tgrEfetiv)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a row through the shared IncluiNovaLinha, which reads the target grid only from
    ''' glfControle.
    ''' </summary>
    Public Sub tgrEfetiv_RowInsert(ByVal Row As Integer)

        Try

            glfControle = "Efetividade"
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrEfetiv_RowDelete(ByVal Row As Integer)

        Try

            glfControle = "Efetividade"
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrEfetiv_KeyPress(ByRef KeyAscii As Short)

        Try

            supTGKeyPress(Me.tgrEfetiv, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrEfetiv_RowChange()
        Try
            supTGRowChange(Me.tgrEfetiv)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same rules as the document grid: numeric duplicate check with Val, then a description lookup
    ''' in TipoEfetividade. The code is stored only after a description is found, and a blank code
    ''' on any row but the last exits early.
    ''' </summary>
    Public Sub tgrEfetiv_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Try
            If supValidaCampo(Me.tgrEfetiv) = False Then Exit Sub
            glfControle = "Efetividade"
            Select Case Col
                Case 1
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(glfEfet, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        For x = 1 To VB6ArrayMethods.UBound6(glfEfet, 1)
                            If Val(glfEfet(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Tipo de efetividade já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        Me.glfEfet(Row).campo2 = Trim(BuscaDescricao("TipoEfetividade", Val(Value), "cdTipoEfetividade", "dsTipoEfetividade", ""))

                        If Me.glfEfet(Row).campo2 = "" Then
                            supSMsgBox("Tipo de efetividade não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            Me.glfEfet(Row).campo1 = Value
                        End If
                    End If
            End Select
            Me.tgrEfetiv.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrAto_CellChange()
        Try
            supTGCellChange(Me.tgrAto)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' On a click in the description column of a row with no code, focus is moved back to the code
    ''' column.
    ''' </summary>
    Public Sub tgrAto_Click()
        Try

            With Me.tgrAto

                Select Case .ColumnIndex
                    Case 2 To 2
                        If glfAto(.RowIndex).campo1 = "" Then
                            .ColumnIndex = 1
                        End If
                End Select
            End With
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This lookup joins AtoPessoal to AtoTipoMovimento on cdTipoMovimentoAto and keeps only rows
    ''' with inTabelaMovimento = 1. Results are ordered by movement type, not by act code.
    ''' </summary>
    Public Sub tgrAto_ButtonClick()

        Try
            If Me.tgrAto.ColumnIndex = 1 Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Tipo do Ato Legal"
                glbNomeTabela = "AtoPessoal"
                glbCampo = "@[CdAtoPessoal] [DsAtoPessoal]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdAtoPessoal"
                glbSQL = "SELECT * " & vbCrLf & _
                         "                            FROM AtoPessoal, AtoTipoMovimento " & vbCrLf & _
                         "                           WHERE AtoTipoMovimento.cdTipoMovimentoAto = AtoPessoal.cdTipoMovimentoAto" & vbCrLf & _
                         "                             AND inTabelaMovimento                   = 1" & vbCrLf & _
                         "                        ORDER BY AtoPessoal.cdTipoMovimentoAto"

                supConsultaTabela("", Nothing)
                glbParametro = "0"
                glbParametro1 = "0"

                If glbItemSelect <> "" Then
                    supTGItemSelect(Me.tgrAto)
                    modRotinas.SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the effectiveness Fetch, this handler also sets glfControle to "Ato". Repainting this
    ''' grid therefore changes which grid the shared insert and delete routines will act on.
    ''' </summary>
    Public Sub tgrAto_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try
            glfControle = "Ato"
            Select Case Col
                Case 1
                    Value = glfAto(Row).campo1
                Case 2
                    Value = glfAto(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrAto_Enter()
        Try
            supTGGotFocus(Me.tgrAto)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrAto_RowInsert(ByVal Row As Integer)
        Try
            glfControle = "Ato"
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrAto_RowDelete(ByVal Row As Integer)
        Try
            glfControle = "Ato"
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrAto_KeyPress(ByRef KeyAscii As Short)

        Try
            supTGKeyPress(Me.tgrAto, KeyAscii)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub tgrAto_RowChange()

        Try
            supTGRowChange(Me.tgrAto)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates codes against AtoPessoal with the same duplicate and description checks as the
    ''' other two grids. The refresh at the end runs for accepted codes and for a blank code on the
    ''' last row.
    ''' </summary>
    Public Sub tgrAto_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try
            If supValidaCampo(Me.tgrAto) = False Then Exit Sub
            glfControle = "Ato"

            Select Case Col
                Case 1
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(glfAto, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        For x = 1 To VB6ArrayMethods.UBound6(glfAto, 1)
                            If Val(glfAto(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Tipo de Ato já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        Me.glfAto(Row).campo2 = Trim(BuscaDescricao("AtoPessoal", Val(Value), "CdAtoPessoal", "DsAtoPessoal", ""))

                        If Me.glfAto(Row).campo2 = "" Then
                            supSMsgBox("Tipo de Ato não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            Me.glfAto(Row).campo1 = Value
                        End If
                    End If
            End Select

            Me.tgrAto.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Prints the legal acts section header. It first starts a new page when fewer than 11 lines
    ''' remain, so the header block is not split across pages.
    ''' </summary>
    Private Sub CabecalhoAtosLegais()

        Dim Linha As String

        If glbLinhasRestantes < 11 Then
            ' Character 12 is the form feed, which ends the current page.
            Linha = VB6VariantMethods.Chr6(12S)
            supImprimeLinha(Linha, "")
        End If

        ImprimirTextoContinuacao()

        Linha = "ATOS LEGAIS"
        supImprimeLinha(Linha, "")

        Linha = VB6Methods.String6(11, "-")
        supImprimeLinha(Linha, "")

        ' These two calls print whatever the shared glfLinha currently holds, before it is
        ' reassigned with the column titles below.
        supImprimeLinha(glfLinha, "")
        supImprimeLinha(glfLinha, "")

        glfLinha = "Data  (De) Movimento    Documento    Ato Legal"
        supImprimeLinha(glfLinha, "")

        glfLinha = "     (Até) Tipo    Dias       Número/Ano   Dt. Emissão  Publicação  Tipo Publicação"
        supImprimeLinha(glfLinha, "")

        glfLinha = "                                     Fundamentação Legal"
        supImprimeLinha(glfLinha, "")

        supImprimeLinha(glfLinha, "")

    End Sub
    ''' <summary>
    ''' Prints the effectiveness grid header for the period from pardtInicioPeriodo to
    ''' glfDataFimPeriodo. Continuation text is printed only when glbSaltouPagina is non-zero. No
    ''' remaining-lines check is made here.
    ''' </summary>
    Private Sub CabecalhoQuadroEfetividade(ByVal pardtInicioPeriodo As String)
        Dim Linha As String
        Dim strLinha As String

        If glbSaltouPagina <> 0 Then
            ImprimirTextoContinuacao()
        End If

        Linha = "GRADE EFETIVIDADE"
        supImprimeLinha(Linha, "")

        Linha = VB6Methods.String6(18, "-")
        supImprimeLinha(Linha, "")

        Linha = ""
        supImprimeLinha(Linha, "")

        Linha = ""
        supImprimeLinha(Linha, "")

        Linha = ""
        supImprimeLinha(Linha, "")

        Linha = "   Período...:" & pardtInicioPeriodo & " a " & glfDataFimPeriodo
        supImprimeLinha(Linha, "")

        Linha = ""
        supImprimeLinha(Linha, "")

        ' Year, type, one column per month and a total. An INSS column is appended only when
        ' glfControleINSSCabec is positive.
        strLinha = "      Ano    Tipo   Jan  Fev  Mar  Abr  Mai  jun  Jul  Ago  Set  Out  Nov  Dez   Total"

        If glfControleINSSCabec > 0 Then
            strLinha = strLinha & "   INSS"
        End If

        supImprimeLinha(strLinha, "")
    End Sub

    Public Sub cboClassificacao_Leave()
        Try

            supValidaCampo(Me.cboClassificacao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Button-bar events arrive as strings. Only "Seleciona" and "Atualiza" are handled, and any
    ''' other name is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Seleciona" : cmdSeleciona_Click()
                Case "Atualiza" : cmdAtualiza_Click()
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form's employee selection data to GeraMovimentoIntegracaoAtoLegal.
    ''' </summary>
    Private Sub cmdAtualiza_Click()
        Try

            GeraMovimentoIntegracaoAtoLegal(Me.dadosSelecaoFuncionario)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the "Texto" lookup. On a selection it fills the code, its description and glfDsTexto.
    ''' With no selection, control returns to the field through supVoltaCampo. The mouse pointer is
    ''' reset in Finally, so it is restored even when an error occurs.
    ''' </summary>
    Public Sub mskCdTexto_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then
                Me.mskCdTexto.Text = glbItemSelect
                Me.mskCdTexto.Description = ProcuraTexto(Me.mskCdTexto.Text)
                ' CShort raises an error for non-numeric text or values outside -32768 to 32767;
                ' the Catch below reports it.
                glfDsTexto = BuscaTexto(CShort(Me.mskCdTexto.Text))

            Else
                supVoltaCampo(Me.mskCdTexto)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Works like the mskCdTexto lookup but fills mskcdTextoGrade. Both buttons write the same
    ''' glfDsTexto field, so the field holds the text from whichever lookup ran last.
    ''' </summary>
    Public Sub mskcdTextoGrade_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then
                Me.mskcdTextoGrade.Text = glbItemSelect
                Me.mskcdTextoGrade.Description = ProcuraTexto(Me.mskcdTextoGrade.Text)
                glfDsTexto = BuscaTexto(CShort(Me.mskcdTextoGrade.Text))

            Else
                supVoltaCampo(Me.mskcdTextoGrade)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
End Class
