' Lets the user edit the layout parameters of single field labels on the front and back (Verso)
' layouts, and appends the column and value lists of an SQL INSERT built from the current row of
' snpTabelaOrigem. Both field editors follow the same cycle. They copy the field's entry from
' TabPosicaoCampo or TabPosicaoCampoVerso into the shared glbParametroCampo and open
' frmParametroCampo modally. Then they either delete the label when the dialog sets inOperacao to
' EXCLUI, or copy the edited values back, rebuild the repetition labels, recompute the placeholder
' caption and move the label. glbParametroCampo is the only channel to the dialog, so it must be
' filled before Show and read only after Show returns.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GPForms
Imports Torravo
Imports SUControls
Imports System.Drawing

Partial Public Class frmParametroContracheque
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Value the dialog writes into glbParametroCampo.inOperacao to request deletion; the
    ''' comparison is an exact string match.
    ''' </summary>
    Const CN_EXCLUI As String = "EXCLUI"

    ''' <summary>
    ''' Edits the front-side field at Index. The dialog works on a copy in glbParametroCampo, and
    ''' TabPosicaoCampo changes only after the dialog closes without a deletion.
    ''' </summary>
    Private Sub subParametroCampo(ByVal Index As Integer)

        Dim vlForeColor As Object
        Dim vlBackColor As Object

        Dim BytNumeroDeRepeticoes As Integer

        Try

            glbControl = sbbButtonBar

            ' CShort throws on a non-numeric or out-of-range line count; the Catch then reports it
            ' before any label or table entry has changed.
            glbnrLinhasRelatorio = CShort(Me.msknrLinhaCcheque.Text)

            ' Cleared first so that an EXCLUI left from an earlier edit cannot delete this field
            ' when the dialog closes without choosing an operation.
            glbParametroCampo.inOperacao = ""

            glbParametroCampo.nmTabela = TabPosicaoCampo(Index).nmTabela
            glbParametroCampo.nrCampoBoletim = TabPosicaoCampo(Index).nrCampoBoletim
            glbParametroCampo.dsCabecalho = TabPosicaoCampo(Index).dsLabelRelatorio
            ' The current caption, not the table, seeds dsCampo; it returns as
            ' dsConteudoInformado, which field 9999 later shows as its caption.
            glbParametroCampo.dsCampo = lbldsCampo.Item(Index).Caption
            glbParametroCampo.vlTamanhoCampo = TabPosicaoCampo(Index).vlTamanhoCampo
            glbParametroCampo.idConsistencia = TabPosicaoCampo(Index).idConsistencia
            glbParametroCampo.vlDecimaisCampo = TabPosicaoCampo(Index).vlDecimaisCampo
            glbParametroCampo.inImprimeDescricao = TabPosicaoCampo(Index).inImprimeDescricao
            glbParametroCampo.inMascaraCampo = TabPosicaoCampo(Index).inMascaraCampo
            glbParametroCampo.tpCampo = TabPosicaoCampo(Index).tpCampo
            glbParametroCampo.idRepeticao = TabPosicaoCampo(Index).idRepeticao
            glbParametroCampo.nrRepeticoes = TabPosicaoCampo(Index).nrRepeticoes
            glbParametroCampo.nrLinha = TabPosicaoCampo(Index).nrLinha
            glbParametroCampo.cdVerbaEspecifica = TabPosicaoCampo(Index).cdVerbaEspecifica
            glbParametroCampo.cdTipoVerba = TabPosicaoCampo(Index).cdTipoVerba
            glbParametroCampo.dsCaracterInutil = TabPosicaoCampo(Index).dsCaracterInutil
            glbParametroCampo.idUltimoCcheque = TabPosicaoCampo(Index).idUltimoCcheque
            glbParametroCampo.dsNiveisFaixaSalarial = TabPosicaoCampo(Index).dsNiveisFaixaSalarial

            ' Colors are kept as OLE values so they can be restored after the modal dialog closes.
            vlForeColor = VB6Support.ToOleColor6(lbldsCampo.Item(Index).ForeColor)
            vlBackColor = VB6Support.ToOleColor6(lbldsCampo.Item(Index).BackColor)

            lbldsCampo.Item(Index).BackColor = System.Drawing.Color.Red

            ' Any nonzero count is True. The loop starts at 1 because the label itself is the
            ' first occurrence, so nrRepeticoes 1 removes nothing. Copies are keyed by Index and
            ' copy number concatenated: Index 3, copy 2 gives "32".
            If TabPosicaoCampo(Index).nrRepeticoes Then
                For BytNumeroDeRepeticoes = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoes.Unload(CStr(Index) & CStr(BytNumeroDeRepeticoes))
                Next BytNumeroDeRepeticoes
            End If

            ' The dialog receives the height of lblnmCampo and of picContracheque as caption text.
            frmParametroCampo.lblnrAlturaCampo.Caption = CStr(lblnmCampo.Height)
            frmParametroCampo.lblnrAlturaRel.Caption = CStr(picContracheque.Height)
            ' Style 1 is the VB6 modal style, so the lines below run only after the dialog closes
            ' and has written its results into glbParametroCampo.
            frmParametroCampo.Show(1, Nothing)


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' The restored back color is overwritten with yellow on the next line, so only the
            ' fore color restore has a lasting effect.
            lbldsCampo.Item(Index).ForeColor = VB6Support.FromOleColor6(vlForeColor)
            lbldsCampo.Item(Index).BackColor = VB6Support.FromOleColor6(vlBackColor)

            lbldsCampo.Item(Index).BackColor = System.Drawing.Color.Yellow

            ' Deletion skips the write-back, the caption rebuild and the move.
            If glbParametroCampo.inOperacao = CN_EXCLUI Then
                ExcluirLabelFrente(Index)
                Exit Sub
            End If

            ' Only the values the dialog may change are copied back. tpCampo, vlDecimaisCampo,
            ' inImprimeDescricao and nrColuna keep their table values.
            TabPosicaoCampo(Index).nrLinha = glbParametroCampo.nrLinha
            TabPosicaoCampo(Index).cdTipoVerba = glbParametroCampo.cdTipoVerba
            TabPosicaoCampo(Index).cdVerbaEspecifica = glbParametroCampo.cdVerbaEspecifica
            TabPosicaoCampo(Index).nrRepeticoes = glbParametroCampo.nrRepeticoes
            TabPosicaoCampo(Index).vlTamanhoCampo = glbParametroCampo.vlTamanhoCampo
            TabPosicaoCampo(Index).dsConteudoInformado = glbParametroCampo.dsCampo
            TabPosicaoCampo(Index).inMascaraCampo = glbParametroCampo.inMascaraCampo
            TabPosicaoCampo(Index).dsCaracterInutil = glbParametroCampo.dsCaracterInutil
            TabPosicaoCampo(Index).idUltimoCcheque = glbParametroCampo.idUltimoCcheque
            TabPosicaoCampo(Index).dsNiveisFaixaSalarial = glbParametroCampo.dsNiveisFaixaSalarial

            ' The copies were unloaded using the old count and are loaded again using the count
            ' that came back from the dialog.
            If TabPosicaoCampo(Index).nrRepeticoes Then
                For BytNumeroDeRepeticoes = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoes.Load(CStr(Index) & CStr(BytNumeroDeRepeticoes))
                Next BytNumeroDeRepeticoes
            End If

            ' The caption becomes a placeholder of the field's shape. For example, a type "N"
            ' field of length 5 that prints its description shows "XXXXX"; without a description
            ' it takes funFormataCampo's mask built from size, decimals and mask flag.
            Select Case TabPosicaoCampo(Index).tpCampo
                Case "N"
                    If TabPosicaoCampo(Index).inImprimeDescricao = 0 Then

                        ' Fields 183 and 193 get a fixed four-group hour pattern, whatever their
                        ' size.
                        If TabPosicaoCampo(Index).nrCampoBoletim = 183 Or TabPosicaoCampo(Index).nrCampoBoletim = 193 Then
                            lbldsCampo.Item(Index).Caption = "99:99 99:99 99:99 99:99"
                        Else
                            lbldsCampo.Item(Index).Caption = funFormataCampo(TabPosicaoCampo(Index).vlTamanhoCampo, TabPosicaoCampo(Index).vlDecimaisCampo, TabPosicaoCampo(Index).inMascaraCampo)
                        End If

                    Else
                        lbldsCampo.Item(Index).Caption = VB6Methods.String6(TabPosicaoCampo(Index).vlTamanhoCampo, "X")
                    End If
                Case "D"
                    ' A date of length 8 shows month and year only; any other length shows the
                    ' full day, month and year form.
                    If TabPosicaoCampo(Index).vlTamanhoCampo = 8 Then
                        lbldsCampo.Item(Index).Caption = "MM/AAAA"
                    Else
                        lbldsCampo.Item(Index).Caption = "DD/MM/AAAA"
                    End If
                Case Else
                    ' Field 9999 shows the text the user typed in the dialog instead of a
                    ' placeholder.
                    If TabPosicaoCampo(Index).nrCampoBoletim = 9999 Then
                        lbldsCampo.Item(Index).Caption = TabPosicaoCampo(Index).dsConteudoInformado
                    Else
                        lbldsCampo.Item(Index).Caption = VB6Methods.String6(TabPosicaoCampo(Index).vlTamanhoCampo, "X")
                    End If
            End Select

            ' Repositions the label with its stored column and the line that may have changed in
            ' the dialog.
            MoverLabelDaFrente(Index, TabPosicaoCampo(Index).nrColuna, TabPosicaoCampo(Index).nrLinha)

        Catch ex As Exception
            ' Any failure during the edit, including in the dialog, is passed to supTrataErro and
            ' the table entry is left as far as it got.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Back-side twin of subParametroCampo, using TabPosicaoCampoVerso, lbldsCampoVerso and
    ''' lblRepeticoesVerso. Unlike the front editor, it also positions and fills each repetition
    ''' copy itself.
    ''' </summary>
    Private Sub subParametroCampoVerso(ByVal Index As Integer)

        Dim vlForeColor As Object
        Dim vlBackColor As Object

        Dim BytNumeroDeRepeticoes As Integer

        Try

            glbControl = sbbButtonBar

            glbnrLinhasRelatorio = CShort(Me.msknrLinhaCcheque.Text)

            glbParametroCampo.inOperacao = ""

            glbParametroCampo.nmTabela = TabPosicaoCampoVerso(Index).nmTabela
            glbParametroCampo.nrCampoBoletim = TabPosicaoCampoVerso(Index).nrCampoBoletim
            glbParametroCampo.dsCabecalho = TabPosicaoCampoVerso(Index).dsLabelRelatorio
            glbParametroCampo.dsCampo = lbldsCampoVerso.Item(Index).Caption
            glbParametroCampo.vlTamanhoCampo = TabPosicaoCampoVerso(Index).vlTamanhoCampo
            glbParametroCampo.idConsistencia = TabPosicaoCampoVerso(Index).idConsistencia
            glbParametroCampo.vlDecimaisCampo = TabPosicaoCampoVerso(Index).vlDecimaisCampo
            glbParametroCampo.inImprimeDescricao = TabPosicaoCampoVerso(Index).inImprimeDescricao
            glbParametroCampo.inMascaraCampo = TabPosicaoCampoVerso(Index).inMascaraCampo
            glbParametroCampo.tpCampo = TabPosicaoCampoVerso(Index).tpCampo
            glbParametroCampo.idRepeticao = TabPosicaoCampoVerso(Index).idRepeticao
            glbParametroCampo.nrRepeticoes = TabPosicaoCampoVerso(Index).nrRepeticoes
            glbParametroCampo.nrLinha = TabPosicaoCampoVerso(Index).nrLinha
            glbParametroCampo.cdVerbaEspecifica = TabPosicaoCampoVerso(Index).cdVerbaEspecifica
            glbParametroCampo.cdTipoVerba = TabPosicaoCampoVerso(Index).cdTipoVerba
            glbParametroCampo.dsCaracterInutil = TabPosicaoCampoVerso(Index).dsCaracterInutil
            glbParametroCampo.idUltimoCcheque = TabPosicaoCampoVerso(Index).idUltimoCcheque
            glbParametroCampo.dsNiveisFaixaSalarial = TabPosicaoCampoVerso(Index).dsNiveisFaixaSalarial

            vlForeColor = VB6Support.ToOleColor6(lbldsCampoVerso(Index).ForeColor)
            vlBackColor = VB6Support.ToOleColor6(lbldsCampoVerso(Index).BackColor)

            lbldsCampoVerso.Item(Index).BackColor = System.Drawing.Color.Red

            If TabPosicaoCampoVerso(Index).nrRepeticoes Then
                For BytNumeroDeRepeticoes = 1 To TabPosicaoCampoVerso(Index).nrRepeticoes - 1
                    lblRepeticoesVerso.Unload(CStr(Index) & CStr(BytNumeroDeRepeticoes))
                Next BytNumeroDeRepeticoes
            End If

            frmParametroCampo.lblnrAlturaCampo.Caption = CStr(lblnmCampo.Height)
            frmParametroCampo.lblnrAlturaRel.Caption = CStr(picContracheque.Height)
            frmParametroCampo.Show(1, Nothing)


            lbldsCampoVerso(Index).ForeColor = VB6Support.FromOleColor6(vlForeColor)
            lbldsCampoVerso(Index).BackColor = VB6Support.FromOleColor6(vlBackColor)

            lbldsCampoVerso.Item(Index).BackColor = System.Drawing.Color.Yellow

            ' Deletion exits before the write-back, so the table entry and the unloaded copies
            ' stay as they were when the dialog opened.
            If glbParametroCampo.inOperacao = CN_EXCLUI Then
                ExcluirLabelVerso(Index)
                Exit Sub
            End If

            TabPosicaoCampoVerso(Index).nrLinha = glbParametroCampo.nrLinha
            TabPosicaoCampoVerso(Index).cdTipoVerba = glbParametroCampo.cdTipoVerba
            TabPosicaoCampoVerso(Index).cdVerbaEspecifica = glbParametroCampo.cdVerbaEspecifica
            TabPosicaoCampoVerso(Index).nrRepeticoes = glbParametroCampo.nrRepeticoes
            TabPosicaoCampoVerso(Index).vlTamanhoCampo = glbParametroCampo.vlTamanhoCampo
            TabPosicaoCampoVerso(Index).dsConteudoInformado = glbParametroCampo.dsCampo
            TabPosicaoCampoVerso(Index).inMascaraCampo = glbParametroCampo.inMascaraCampo
            TabPosicaoCampoVerso(Index).dsCaracterInutil = glbParametroCampo.dsCaracterInutil
            TabPosicaoCampoVerso(Index).idUltimoCcheque = glbParametroCampo.idUltimoCcheque
            TabPosicaoCampoVerso(Index).dsNiveisFaixaSalarial = glbParametroCampo.dsNiveisFaixaSalarial

            If TabPosicaoCampoVerso(Index).nrRepeticoes Then
                For BytNumeroDeRepeticoes = 1 To TabPosicaoCampoVerso(Index).nrRepeticoes - 1
                    lblRepeticoesVerso.Load(CStr(Index) & CStr(BytNumeroDeRepeticoes))
                Next BytNumeroDeRepeticoes
            End If

            Select Case TabPosicaoCampoVerso(Index).tpCampo
                Case "N"
                    If TabPosicaoCampoVerso(Index).inImprimeDescricao = 0 Then

                        If TabPosicaoCampoVerso(Index).nrCampoBoletim = 183 Or TabPosicaoCampoVerso(Index).nrCampoBoletim = 193 Then
                            lbldsCampoVerso.Item(Index).Caption = "99:99 99:99 99:99 99:99"
                        Else
                            lbldsCampoVerso.Item(Index).Caption = funFormataCampo(TabPosicaoCampoVerso(Index).vlTamanhoCampo, TabPosicaoCampoVerso(Index).vlDecimaisCampo, TabPosicaoCampoVerso(Index).inMascaraCampo)
                        End If

                    Else
                        lbldsCampoVerso.Item(Index).Caption = VB6Methods.String6(TabPosicaoCampoVerso(Index).vlTamanhoCampo, "X")
                    End If
                Case "D"
                    If TabPosicaoCampoVerso(Index).vlTamanhoCampo = 8 Then
                        lbldsCampoVerso.Item(Index).Caption = "MM/AAAA"
                    Else
                        lbldsCampoVerso.Item(Index).Caption = "DD/MM/AAAA"
                    End If
                Case Else
                    If TabPosicaoCampoVerso(Index).nrCampoBoletim = 9999 Then
                        lbldsCampoVerso.Item(Index).Caption = TabPosicaoCampoVerso(Index).dsConteudoInformado
                    Else
                        lbldsCampoVerso.Item(Index).Caption = VB6Methods.String6(TabPosicaoCampoVerso(Index).vlTamanhoCampo, "X")
                    End If
            End Select

            ' Each copy takes the field's size and caption and is placed below it. The If yields n
            ' for every n, so copy n sits n line heights lower: with Index 3 and copy 2, key "32"
            ' gets Top = label Top + 2 × AlturaDaLinha.
            If TabPosicaoCampoVerso(Index).nrRepeticoes Then
                For BytNumeroDeRepeticoes = 1 To TabPosicaoCampoVerso(Index).nrRepeticoes - 1
                    lblRepeticoesVerso.Load(CStr(Index) & CStr(BytNumeroDeRepeticoes))
                    lblRepeticoesVerso.Item(CStr(Index) & CStr(BytNumeroDeRepeticoes)).Top = lbldsCampoVerso.Item(Index).Top + (AlturaDaLinha * If(BytNumeroDeRepeticoes <> 1, BytNumeroDeRepeticoes, 1))
                    lblRepeticoesVerso.Item(CStr(Index) & CStr(BytNumeroDeRepeticoes)).Left = lbldsCampoVerso.Item(Index).Left
                    lblRepeticoesVerso.Item(CStr(Index) & CStr(BytNumeroDeRepeticoes)).Height = lbldsCampoVerso.Item(Index).Height
                    lblRepeticoesVerso.Item(CStr(Index) & CStr(BytNumeroDeRepeticoes)).Width = lbldsCampoVerso.Item(Index).Width
                    lblRepeticoesVerso.Item(CStr(Index) & CStr(BytNumeroDeRepeticoes)).Caption = lbldsCampoVerso.Item(Index).Caption
                    lblRepeticoesVerso.Item(CStr(Index) & CStr(BytNumeroDeRepeticoes)).Visible = True
                Next BytNumeroDeRepeticoes
            End If

            ' The move runs after the copies are placed, using the stored column and the possibly
            ' edited line.
            MoverLabelDoVerso(Index, TabPosicaoCampoVerso(Index).nrColuna, TabPosicaoCampoVerso(Index).nrLinha)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends the column names and values of the current snpTabelaOrigem row to glbSQL. glbSQL
    ''' must already hold the statement up to and including the opening parenthesis of the column
    ''' list, and the method closes the values list itself.
    ''' </summary>
    Private Sub MontaInsert()

        Dim lngLoop As Integer

        ' Columns are written in Fields order; the second loop walks the same order so that each
        ' value lines up with its column.
        For lngLoop = 0 To snpTabelaOrigem.Fields.Count - 1
            If lngLoop > 0 Then glbSQL = glbSQL & "," 'Caso não seja o primeiro item separa com vírgula
            glbSQL = glbSQL & snpTabelaOrigem(lngLoop).Name
        Next

        glbSQL = glbSQL & ") VALUES ("

        For lngLoop = 0 To snpTabelaOrigem.Fields.Count - 1
            If lngLoop > 0 Then glbSQL = glbSQL & "," 'Caso não seja o primeiro item separa com vírgula

            Select Case snpTabelaOrigem(lngLoop).Type
                Case dbBoolean
                    ' Booleans are written with CStr, and a Null becomes the literal NULL.
                    glbSQL = glbSQL & If(IsNull(snpTabelaOrigem(lngLoop).Value), "NULL", CStr(snpTabelaOrigem(lngLoop).Value))
                Case dbByte, dbInteger, dbLong, dbCurrency, dbSingle, dbDouble, dbDecimal, dbFloat
                    ' A Null number becomes 0, not NULL. The text is passed through
                    ' supConverteNumeroFormatoAmericano so that the decimal separator suits the
                    ' SQL text.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(If(IsNull(snpTabelaOrigem(lngLoop).Value), "0", CStr(snpTabelaOrigem(lngLoop).Value)))
                Case dbText, dbMemo
                    ' Text is wrapped in double quotes after supDuplicaAspas, and a Null becomes a
                    ' single space. For example, columns Id = 5 and Nome = ABC end as Id,Nome)
                    ' VALUES (5,"ABC").
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(If(IsNull(snpTabelaOrigem(lngLoop).Value), " ", CStr(snpTabelaOrigem(lngLoop).Value))) & Chr(34)
                Case dbLongBinary
                    ' The binary placeholder is written only when the field size is 0; other sizes
                    ' append nothing after the comma.
                    If snpTabelaOrigem.Fields(snpTabelaOrigem(lngLoop).Name).FieldSize = 0 Then
                        glbSQL = glbSQL & "%$Binario:0/0$%"
                    End If
                Case dbDate, dbTimeStamp
                    If IsNull(snpTabelaOrigem(lngLoop).Value) Then
                        glbSQL = glbSQL & "NULL"
                    Else
                        ' Dates are written between # signs in month/day/year order, independent
                        ' of the regional format; a Null becomes NULL.
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(snpTabelaOrigem(lngLoop).Value, "mm/dd/yyyy", 0, 0) & "#"
                    End If
            End Select
        Next

        glbSQL = glbSQL & ")"

    End Sub

End Class
