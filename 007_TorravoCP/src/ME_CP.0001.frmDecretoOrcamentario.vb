' Prints the subtotal header lines of a budget report read row by row from snpValores, then a
' closing block of configured comments, and checks the UG code field. The two totalizing routines
' share form-level state. Each resets the accumulators and scans ahead, summing the value and
' quarter columns while the group keys still match. It then moves the recordset back to the
' group's first row, builds the code columns in the 132-character locLinha and prints them. A
' description line follows, after the header is reprinted if a page was skipped. The caller must
' set locOrgao and the other key variables before calling.
Option Explicit On

Imports VBLibrary
Imports VBLibrary.DAORecordset
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmDecretoOrcamentario
    Inherits SUForm

    Private Sub funTotalizaSubPrograma()

        ' Accumulators are cleared here, so each call totals one group only. Nothing carries over
        ' from the previous group.
        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0
        locChavePrev = ""
        If Not snpValores.EOF Then

            ' A copy of the bookmark is saved so the forward scan can be undone at the end.
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
            locSubprograma = snpValores("cdSubprograma").Value

            ' locSubprograma was just taken from this row, so that test matches on entry. The
            ' other keys come from the caller. If any of them already differs, nothing is summed
            ' and the totals stay zero.
            Do Until (locOrgao <> snpValores("cdOrgao").Value Or
                      locUnidade <> snpValores("cdUnidade").Value Or
                      locFuncao <> snpValores("cdFuncao").Value Or
                      locPrograma <> snpValores("cdPrograma").Value Or
                      locSubprograma <> snpValores("cdSubprograma").Value)

                ' Null cells count as zero, so a missing quarter value does not turn the whole
                ' total into Null.
                locVlOrcado += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locTrimestre1 += If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                locTrimestre2 += If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                locTrimestre3 += If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                locTrimestre4 += If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

                snpValores.MoveNext()

                ' The loop stops at end of file, because the Do Until test would otherwise read
                ' fields past the last row.
                If snpValores.EOF Then
                    Exit Do
                End If

            Loop

            ' The recordset returns to the group's first row. The fields printed below, and the
            ' caller's own pass, then start from that row instead of the next group.
            snpValores.Bookmark = CType(VB6Support.CloneArray6(locChavePrev), Byte())

        End If

        ' Columns are fixed. The orgão goes at column 1 with width 2, and the unidade at column 3
        ' with width glbTamMascaraUnidade. With a mask of 3, the unidade fills columns 3-5, the
        ' dot goes at 6 and the função at 7.
        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, _
                      "D", 1)
        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), _
                      glbTamMascaraUnidade, "D", 3)
        supMontaLinha(locLinha, ".", 1, "D", glbTamMascaraUnidade + 3)

        ' The department column is printed only when the flag is on and this row's department is
        ' above zero. Otherwise the função moves left into that space.
        If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdDepartamento").Value, _
                          If(glbTamMascaraDepartamento = 2, "00", _
                            If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, _
                          "D", glbTamMascaraUnidade + 4)
            supMontaLinha(locLinha, ".", 1, "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 4)
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, _
                          "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 5)
            ' Program and subprogram are joined into one field. Mode 1 uses 2+3 digits, so program
            ' 5 and subprogram 12 give "05012" (5 characters). Mode 2 uses 3+4 digits, giving 7
            ' characters. Any other glbPortaria42 value prints no program column.
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0) & _
                             VB6Methods.Format6(snpValores("cdSubprograma").Value, "000", 0, 0), "&&&&&", 0, 0), 5, _
                              "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 7)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0) & _
                              VB6Methods.Format6(snpValores("cdSubprograma").Value, "0000", 0, 0), "&&&&&&&", 0, 0), 7, _
                              "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 7)

            End If
        Else
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, _
                          "D", glbTamMascaraUnidade + 4)
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0) & _
                              VB6Methods.Format6(snpValores("cdSubprograma").Value, "000", 0, 0), "&&&&&", 0, 0), 5, _
                              "D", glbTamMascaraUnidade + 6)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0) & _
                              VB6Methods.Format6(snpValores("cdSubprograma").Value, "0000", 0, 0), "&&&&&&&", 0, 0), 7, _
                              "D", glbTamMascaraUnidade + 6)
            End If

        End If

        ' The code line is printed first and locLinha is then reset to blanks. The description
        ' line starts from an empty buffer.
        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")

        ' If printing that line caused a page skip, the header goes out before the description so
        ' it does not land on a page without one.
        If glbSaltouPagina Then
            funImprimeCabecalho()
        End If

        Dim locdsSubPrograma As String
        locdsSubPrograma = funBuscaSubPrograma(snpValores("cdSubprograma").Value, False, 0)
        ' An empty lookup result prints a fixed placeholder. Any other result is cut to 40
        ' characters to fit its column.
        If locdsSubPrograma = "" Then
            supMontaLinha(locLinha, "SubPrograma não Cadastrado", 40, "E", 1)
        Else
            supMontaLinha(locLinha, Mid(locdsSubPrograma, 1, 40), 40, "E", 1)
        End If

        funImprimeLinha()

    End Sub

    ''' <summary>
    ''' Works like funTotalizaSubPrograma but groups only by orgão and unidade. It prints just those
    ''' two codes and a description of up to 37 characters. The lookup also uses the UG typed in
    ''' mskcdUG.
    ''' </summary>
    Private Sub funTotalizaUnidade()

        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0
        locChavePrev = ""
        If Not snpValores.EOF Then

            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
            ' The unidade is taken from the current row. The orgão must already match locOrgao, or
            ' the scan sums nothing.
            locUnidade = snpValores("cdUnidade").Value

            Do Until (locOrgao <> snpValores("cdOrgao").Value Or
                      locUnidade <> snpValores("cdUnidade").Value)

                locVlOrcado += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locTrimestre1 += If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                locTrimestre2 += If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                locTrimestre3 += If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                locTrimestre4 += If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

                snpValores.MoveNext()

                If snpValores.EOF Then
                    Exit Do
                End If

            Loop

            ' Restores the saved position for the same reason as in the subprogram routine.
            snpValores.Bookmark = CType(VB6Support.CloneArray6(locChavePrev), Byte())

        End If

        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, _
                      "D", 1)
        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), _
                      glbTamMascaraUnidade, "D", 3)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")

        If glbSaltouPagina Then
            funImprimeCabecalho()
        End If

        locdsOrgaoUnidade = funBuscaOrgaoUnidade(snpValores("cdOrgao").Value, _
                            snpValores("cdUnidade").Value, _
                                                 mskcdUG.Text, False)
        If locdsOrgaoUnidade = "" Then
            supMontaLinha(locLinha, "Unidade não Cadastrada", 37, "E", 1)
        Else
            supMontaLinha(locLinha, Mid(locdsOrgaoUnidade, 1, 37), 37, "E", 1)
        End If

        funImprimeLinha()

    End Sub

    ''' <summary>
    ''' Prints up to three configured comment lines after the configured number of blank lines. They
    ''' all share one start column, worked out from the longest comment.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim I, K As Short
        Dim Tamanho As Short
        For I = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supImprimeLinha(" ", "")
        Next I

        ' K ends up as the largest right-trimmed length among the three comments.
        K = CShort(VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)))

        K = If(K > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), K, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))

        K = If(K > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), K, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

        ' Longer comments start further left. For K=45, Int(2.25)=2 gives column 1+40=41. For K=0
        ' the column is 61, and for K=130 it is 1.
        Tamanho = CShort(1 + (6 - Int(K / 20)) * 10)

        ' If fewer lines remain than the comments need (3 when the second and third are both set,
        ' 2 when only the second is), character 12 is printed. That is a form feed, so the block
        ' starts on a new page.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            End If
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            End If
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            ' The start column adds the comment's leading spaces (RTrim length minus Trim length),
            ' which keeps their indentation. For "  Abc" the offset is 5-3=2.
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", Tamanho + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", Tamanho + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", Tamanho + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
            supImprimeLinha(locLinha, "")
        End If

    End Sub

    ''' <summary>
    ''' The form is hidden and the reference to the unidade gestora group helper is released when it
    ''' unloads.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Me.Hide()

        clsGrupoUnidadeGestora = Nothing
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        ' Opens the lookup for mskcdUG with every group type allowed.
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' The permission check runs only after the typed code passes validation.
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            ' Any glbPermissaoUG other than 9999 restricts the user to that single UG. A mismatch
            ' shows a message and sends focus back to the field.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", MsgBoxStyle.Information)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        End If

    End Sub

End Class
