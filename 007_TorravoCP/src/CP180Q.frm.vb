' Sets up a query form that reads unit, department and management unit codes, and prints wrapped
' text through the shared print module. Form_Load fits the code masks to the configured widths,
' shows the department field and reads its header from ParametrosOrcamento only when departments
' are in use, and defines a "Nivel" field on the two level containers. When the entry system is
' "IAcetil", load points the shared database globals at the CP database and unload points them
' back at the IA one. A "#LIMPAR#" tag set in load makes the first Paint clear the form once.
' funWordWrapString splits text into paragraphs and wrapped lines, optionally printing them and
' reprinting the page header after page breaks.
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports GARMETIX.Financeira.Utils

Partial Public Class frmProgramaOrgaoUnidade

    Inherits SUControls.SUForm

    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents lblmskDepartamento As SUControls.SULabel

    Private Sub Form_Load() Handles MyBase.Load
        modFuncoesGerais.subPoeHelpContexIdObjetos(Me)
        mskcdUG.HelpContextID = 880000003
        ' Keeps only the four-digit year of the global movement date.
        locAnoMvto = VBLibrary.VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System)
        modSULIB.supAtribuiPermissaoBotoes(Me)
        modSULIB.supCentralizaForm(Me)
        modSULIB.supTornaLabelTransparente(Me)
        ' A configured width of 2 gives "#0"; any other value gives "##0".
        mskCdUnidade.Mask = If(modConstantesGerais.glbTamMascaraUnidade = 2, "#0", "##0")
        Dim rsParametros As VBLibrary.DAORecordset = Nothing
        If modConstantesGerais.glbUsaDepartamento Then
            mskcdDepartamento.Visible = True
            lblmskDepartamento.Visible = True
            ' Width 2 gives "#0", 3 gives "##0", and any other value gives "###0".
            mskcdDepartamento.Mask = If(modConstantesGerais.glbTamMascaraDepartamento = 2, "#0", If(modConstantesGerais.glbTamMascaraDepartamento = 3, "##0", "###0"))
            modSULIB.glbSQL = "SELECT * FROM ParametrosOrcamento"
            ' If the parameters query cannot be opened, the rest of the load does not run: no tag,
            ' no database switch and no "Nivel" fields.
            If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsParametros) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not rsParametros.EOF Then
                lblmskDepartamento.Caption = modFuncoesGerais.funBuscaCabecalhoDepartamento(CShort(lblmskDepartamento.Width), CStr(rsParametros("dsDepartamento").Value), Me)
            End If
            rsParametros.Close()
        Else
            mskcdDepartamento.Visible = False
            lblmskDepartamento.Visible = False
        End If
        ' Clearing waits for Form_Paint, so it happens once the form is shown.
        Me.Tag = "#LIMPAR#"
        If modAcessoSistema.SISTEMA_ENTRADA = "IAcetil" Then
            modSULIB.glbDatabase = modConstantesGerais.glbDatabaseCP
            modSULIB.glbNomeDatabase = modConstantesGerais.glbNomeDataBaseCP
            modSUSQL.glbDataBaseODBC = modConstantesGerais.glbDataBaseCPODBC
        End If
        clsNivelCategoria.AddField("Nivel", enuContainerDataType.tdDouble)
        clsNivelCategoriaTotal.AddField("Nivel", enuContainerDataType.tdDouble)
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' The tag is emptied first, so later repaints do not clear the form again.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            modSULIB.supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Restores the IA database globals that Form_Load swapped to CP, then releases the shared
    ''' containers.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        If modAcessoSistema.SISTEMA_ENTRADA = "IAcetil" Then
            modSULIB.glbDatabase = modConstantesGerais.glbDataBaseIA
            modSULIB.glbNomeDatabase = modConstantesGerais.glbNomeDataBaseIA
            modSUSQL.glbDataBaseODBC = modConstantesGerais.glbDataBaseIAODBC
        End If
        clsGrupoUnidadeGestora = Nothing
        clsNivelCategoria = Nothing
        clsNivelCategoriaTotal = Nothing
    End Sub

    ''' <summary>
    ''' Returns the number of lines produced, whether or not pImprimir is set, so a caller can
    ''' measure text without printing it.
    ''' </summary>
    Private Function funWordWrapString(ByVal pString As String, ByVal pTamanho As Short, ByVal pMargem As Short, ByVal pImprimir As Boolean) As Short
        Dim strParagrafo As String = ""
        Dim strLinha As String = ""
        Dim intPosBranco As Short
        Dim intPos As Short
        Dim intLinhas As Short = 0

        Do While pString <> ""
            If InStr(pString, vbCr) > 0 Then
                ' A break at the very start becomes a one-space paragraph, which is output as a
                ' blank line.
                If InStr(pString, vbCr) = 1 Then
                    strParagrafo = " "
                Else
                    strParagrafo = Strings.Left(pString, InStr(pString, vbCr) - 1)
                End If
                ' Drops the vbCr and the one character after it. For "ab" & vbCr & vbLf & "cd": 6
                ' - 3 - 1 = 2, so the rest is "cd".
                intPos = VBLibrary.VB6Methods.Len6(pString) - InStr(pString, vbCr) - 1
                If intPos <= 0 Then
                    pString = ""
                Else
                    pString = Strings.Right(pString, VBLibrary.VB6Methods.Len6(pString) - InStr(pString, vbCr) - 1)
                End If
            Else
                strParagrafo = pString
                pString = ""
            End If

            Do While strParagrafo <> ""
                If VBLibrary.VB6Methods.Len6(strParagrafo) > pTamanho Then
                    intPosBranco = 0
                    If InStr(strParagrafo, " ") > 0 Then
                        ' Scans from the end for the rightmost space at or before pTamanho. With
                        ' "abc def ghi" and width 5, the space at 8 is passed over and the scan
                        ' stops at 4, so the line is "abc " and "def ghi" remains.
                        For intPos = VBLibrary.VB6Methods.Len6(strParagrafo) To 1 Step -1
                            If Mid(strParagrafo, intPos, 1) = " " Then
                                intPosBranco = intPos
                                If intPos <= pTamanho Then
                                    Exit For
                                End If
                            End If
                        Next
                        ' The only spaces lie past the width, so the line is cut hard at pTamanho
                        ' characters.
                        If intPosBranco > pTamanho Then
                            intPosBranco = 0
                        End If
                    End If
                    If intPosBranco > 0 Then
                        strLinha = Strings.Left(strParagrafo, intPosBranco)
                        strParagrafo = Strings.Right(strParagrafo, VBLibrary.VB6Methods.Len6(strParagrafo) - intPosBranco)
                        strLinha = modFuncoesString.fugWordWrapCompletaBrancos(strLinha, pTamanho)
                    Else
                        strLinha = Strings.Left(strParagrafo, pTamanho)
                        strParagrafo = Strings.Right(strParagrafo, VBLibrary.VB6Methods.Len6(strParagrafo) - pTamanho)
                    End If
                Else
                    strLinha = strParagrafo
                    strParagrafo = ""
                End If
                ' Trailing spaces are removed so that a leftover of only blanks ends the loop
                ' instead of making an empty line.
                strParagrafo = RTrim(strParagrafo)
                If pImprimir Then
                    modSUPRINT.supImprimeLinha(VBLibrary.VB6Methods.String6(pMargem, " ") & strLinha, "")
                End If
                intLinhas += 1
                ' When the print module reports a page break, the header is printed again before
                ' the next line.
                If modSUPRINT.glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
            Loop
        Loop

        Return intLinhas
    End Function

End Class
