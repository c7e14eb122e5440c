' Collects options for a budget balance detail report by organ, unit, department and period, and
' prints its department totals and page headers. Form_Load sets the code masks and the department
' caption from the budget parameters, and then marks the form to be cleared on its first paint.
' The print routines share the page-break flag, the line buffer locLinha and the running
' department and unit totals. funWordWrapString and TotalDepartamento call ImprimeCabecalho
' whenever a page break has just happened, so each new page starts with the header before any
' further lines.
Imports SULibrary

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents spnNivel As VBLibrary.VB6UpDown
    Public WithEvents mskcdNivel As SUControls.SUMask
    Public WithEvents chkLista As SUControls.SUCheckBox
    Public WithEvents lblNivel As SUControls.SULabel
    Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents lblMes As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

#Region " Declaracoes dos Objetos de Negocio "
#End Region

#Region " Declaracao de Variaveis Locais "
#End Region

#Region " Rotinas - Eventos/objetos do usuario - cmdConfigura "
    ''' <summary>
    ''' Resets the shared report globals, then loads this report's code and titles (with widths 50
    ''' and 80) and clears the first parameter. It then opens the configuration dialog modally
    ''' before returning focus to the first option.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Dim objConfiguraotca As clrConfiguracaoRelatorio

        VBLibrary.VB6Methods.DoEvents6()

        supLimpaVariaveisRelatorio()
        '
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80
        glbdsParametro1.Value = ""
        glbcdValidaParametro1.Value = ""
        '
        If optOpcao(0).Value Then
            objConfiguraotca = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
            objConfiguraotca.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelAnual
            supAbreFormModal(objConfiguraotca, "", True)
        Else
            objConfiguraotca = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
            objConfiguraotca.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
            supAbreFormModal(objConfiguraotca, "", True)

        End If

        supVoltaCampo(optOpcao(0))

    End Sub
#End Region

#Region " Rotinas - Total por Departamento "

    ''' <summary>
    ''' Prints a department subtotal row using the same columns as the header. Current expenses
    ''' start at 63, capital at 87 and the total at 111, each 19 wide and right aligned.
    ''' </summary>
    Private Sub TotalDepartamento()
        Dim locString As String

        'Verifica se esta no inicio de uma pagina, neste caso imprime cabecalho, antes de
        'imprimir a linha / total
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        locString = " "
        supImprimeLinha(locString, "")
        locLinha = VBLibrary.VB6Methods.String6(132, " ")
        ' Removes the last character of the department caption, its trailing separator. For
        ' example, a caption of "Departamento:" prints as "Total Departamento".
        supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 25)

        ' The current-expense figure is printed only when the running unit total for current
        ' expenses is nonzero. Otherwise that column stays blank.
        If locUnidadeCorrentes <> 0 Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locDepartamentoCorrentes, "####,###,###,##0.00", 0, 0), 19, "D", 63)
        End If

        If locUnidadeCapital <> 0 Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locDepartamentoCapital, "####,###,###,##0.00", 0, 0), 19, "D", 87)
        End If

        ' Adds the department's current and capital totals for the last column. A sum of zero
        ' leaves that column blank.
        locVlCalculo = locDepartamentoCorrentes + locDepartamentoCapital

        If locVlCalculo <> 0 Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
        End If

        supImprimeLinha(locLinha, "")
    End Sub

#End Region

#Region " Rotinas - Eventos do Objeto (modificar no Activate para mudar)"
#Region "Form_Load"
    Private Sub Form_Load() Handles MyBase.Load
        Dim rsParametros As VBLibrary.DAORecordset

        subPoeHelpContexIdObjetos(Me)

        mskcdUG.HelpContextID = 880000003

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        ' A unit mask length of 2 allows two digits, and any other value allows three. The
        ' department mask works the same way: 2 gives two digits, 3 gives three, and anything else
        ' gives four.
        If glbTamMascaraUnidade = 2 Then
            mskcdUnidade.Mask = "#0"
        Else
            mskcdUnidade.Mask = "##0"
        End If

        '
        If glbUsaDepartamento Then
            mskcdDepartamento.Visible = True
            lblmskDepartamento.Visible = True
            If glbTamMascaraDepartamento = 2 Then
                mskcdDepartamento.Mask = "#0"
            ElseIf glbTamMascaraDepartamento = 3 Then
                mskcdDepartamento.Mask = "##0"
            Else
                mskcdDepartamento.Mask = "###0"
            End If
            '
            glbSQL = "SELECT * FROM ParametrosOrcamento"
            ' If the parameters cannot be read, the load stops here with the default pointer
            ' restored. Tag is then never set, so the first-paint clearing does not happen.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsParametros) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not rsParametros.EOF Then
                ' The department caption is rebuilt from the parameter description and fitted to
                ' the label's current width. An empty parameter table keeps the design-time
                ' caption.
                lblmskDepartamento.Caption = funBuscaCabecalhoDepartamento(CShort(lblmskDepartamento.Width), CStr(rsParametros("dsDepartamento").Value), Me)
            End If
            rsParametros.Close()
        Else
            mskcdDepartamento.Visible = False
            lblmskDepartamento.Visible = False
        End If

        ' Clearing is deferred to the first paint, so that supLimpaForm runs once the form is
        ' actually shown.
        Tag = "#LIMPAR#"
    End Sub
#End Region

#Region "Form_Paint"
    Private Sub Form_Paint() Handles Me.Paint
        ' Resetting Tag first makes this block run only once, and later repaints skip it.
        If Tag = "#LIMPAR#" Then
            Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Breaks text into lines of at most pTamanho characters and returns how many lines it
    ''' produced. Lines are printed with pMargem leading spaces only when pImprimir is set, so
    ''' passing False just counts the lines.
    ''' </summary>
    Private Function funWordWrapString(pString As String, pTamanho As Short, pMargem As Integer, pImprimir As Boolean) As Short
        Dim locString As String
        Dim locLinha As String
        Dim locPosicao As Short
        Dim locIndice As Short
        Dim locContador As Short

        locString = ""
        locLinha = ""

        locContador = 0

        'enquanto existirem caracteres para formatar...
        While pString <> ""
            'verifica se tem CRLF...
            If InStr(pString, vbCr) > 0 Then
                'mensagem tem um Carriage Return
                If InStr(pString, vbCr) = 1 Then
                    'inicio com um chr(13), esta linha deve ser branco....
                    locString = " "
                Else
                    locString = Strings.Left(pString, InStr(pString, vbCr) - 1)
                End If
                ' Drops the CR and the character after it, which assumes CR LF pairs. For example,
                ' "AB" & vbCrLf & "CD" has its CR at 3 and length 6, so Right(…, 6-3-1) leaves
                ' "CD".
                pString = Strings.Right(pString, VBLibrary.VB6Methods.Len6(pString) - InStr(pString, vbCr) - 1)
            Else
                'passa o texto
                locString = pString
                pString = ""
            End If
            '
            'quebras a linha em caso de existir mais caracteres do que deve
            'imprimir por linha e acertar o indice para no momento de imprimir a linha.
            '
            While locString <> ""
                If VBLibrary.VB6Methods.Len6(locString) > pTamanho Then
                    'agora existe mais caracteres do que permitir imprimir em uma unica linha.
                    locPosicao = 0
                    '
                    'verifica onde da pra quebrar olhando do final para o inicio
                    '(principio do maior para o menor string)
                    If InStr(locString, " ") > 0 Then
                        ' Scans from the end for the rightmost space at or before pTamanho. If
                        ' every space lies beyond pTamanho, the loop ends on the leftmost one, and
                        ' the check below turns that into a hard cut.
                        For locIndice = VBLibrary.VB6Methods.Len6(locString) To 1 Step -1
                            If Mid(locString, locIndice, 1) = " " Then
                                locPosicao = locIndice
                                If locIndice <= pTamanho Then
                                    Exit For
                                End If
                            End If
                        Next
                        '
                        'verifica pposicao, qdo ela for maior do que do que a permitida
                        If locPosicao > pTamanho Then
                            locPosicao = 0
                        End If
                    End If
                    '
                    'caso nao ache nenhum espaco em branco...
                    If locPosicao > 0 Then
                        ' The piece keeps its trailing space and is padded to the full width. For
                        ' example, "AAAA BBBB CCCC" with width 10 stops at the space at 10, giving
                        ' "AAAA BBBB " and leaving "CCCC".
                        locLinha = Strings.Left(locString, locPosicao)
                        locString = Strings.Right(locString, VBLibrary.VB6Methods.Len6(locString) - locPosicao)
                        locLinha = fugWordWrapCompletaBrancos(locLinha, pTamanho)
                    Else
                        ' With no usable space, the text is cut at exactly pTamanho characters,
                        ' even in the middle of a word.
                        locLinha = Strings.Left(locString, pTamanho)
                        locString = Strings.Right(locString, VBLibrary.VB6Methods.Len6(locString) - pTamanho)
                    End If
                Else
                    locLinha = locString
                    locString = ""
                End If
                '
                locString = RTrim(locString)
                '
                'se imprimir...
                If pImprimir Then
                    supImprimeLinha(VBLibrary.VB6Methods.String6(pMargem, " ") & locLinha, "")
                End If
                ' Counted whether or not the line was printed, so the result matches the printed
                ' line count.
                locContador = locContador + 1
                '
                'caso mude de pagina.....
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
            End While
        End While

        funWordWrapString = locContador
    End Function

    Private Sub ImprimeCabecalho()
        ' Fills the shared line buffer with the managing-unit label at column 2 and the group's
        ' description at column 21.
        supMontaLinha(locLinha, "Unidade Gestora :", 20, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 21)
        supImprimeLinha(locLinha, "")
        ' The first two options print the Autorizada band, and any other option prints Realizada.
        ' The three column headings below line up with the columns used by TotalDepartamento.
        If optOpcao(0).Value Or optOpcao(1).Value Then
            supImprimeLinha("                                                              ----------- A u t o r i z a d a -----------", "<N>")
        Else
            supImprimeLinha("                                                              ------------  R e a l i z a d a -----------", "<N>")
        End If
        supImprimeLinha("   Identificação                                                         Despesas                Despesas", "<N>")
        supImprimeLinha("   Códigos         Títulos                                              Correntes              de Capital                   Total", "<N>")
        supImprimeLinha(" ", "")
    End Sub

#End Region
End Class
