' Prints a 132-column expense report: a header for current or capital expenses, a totals summary
' header, and up to three closing comment lines. Loading the form reads the expense category
' parameter and, when departments are in use, the department caption, and the print routines later
' use both. When the entry system is "IAcetil", loading switches the global database to the CP set
' and unloading switches it back, so the two must stay paired. All print routines build their text
' in the shared buffer locLinha and send it out through supImprimeLinha.
Imports Torravo.PL
Imports CP.ExportadorStimulsoft.Despesa
Imports CP.ExportadorStimulsoft.Despesa.Base
Imports CP.ExportadorStimulsoft.Despesa.Enum
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDemonstDespesaAnexo2
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Report option buttons. While index 2 or 3 is selected, the summary header leaves out the
    ''' contingency reserve column. Index 0 gets the focus after configuration.
    ''' </summary>
    Public optOpcaoRelatorio As VB6ControlArray(Of SUOptionButton)
    'fim(s) dos controles--------------------------------------------------------
    'dclaração de variáveis de banco de dados------------------------------------
    Dim snpDespesa As VBLibrary.DAORecordset
    'fim das variáveis de banco de dados-----------------------------------------
    'declaração de variáveis globais--------------------------------------------
    Dim locPortaria163 As Short
    ''' <summary>
    ''' Report code copied into glbcdRelatorio before the configuration screen opens.
    ''' </summary>
    Dim loccdRelatorio As Short
    ''' <summary>
    ''' Number of blank lines printed before the closing comments. A value of zero or less prints
    ''' none, because the For loop does not run.
    ''' </summary>
    Private locnrSaltoLinhas As Short

    'fim da declaração de variáveis globais-------------------------------------
    '
    Private Sub cmdConfigura_Click() 'VB6 cmd
        '
        'Rotina de Configuracao de Relatorio
        '
        VB6Methods.DoEvents6()

        ' Clears the shared report variables first, so the configuration screen sees only the
        ' values set below.
        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 80
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80
        ' Opens the configuration screen modally with monthly period selection preset. Control
        ' returns here only after it closes.
        Dim tela As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        tela.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        supAbreFormModal(tela, "", True)

        supVoltaCampo(optOpcaoRelatorio(0))


    End Sub

    Private Sub Form_Load() Handles MyBase.Load 'VB6 Me

        subPoeHelpContexIdObjetos(Me)

        'Descobre qual a partir da portaria 163
        glbSQL = "SELECT idCategoriaDespesa FROM ParametrosMovimento"

        Dim snpAuxiliar As VBLibrary.DAORecordset

        ' If the parameter query fails, the rest of the load is skipped. That includes
        ' permissions, centring, the #LIMPAR# tag and the database switch.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        ' This call passes no recordset argument, so the result is read from glbSnapShot. An empty
        ' table leaves locPortaria163 at 0. A value of 3 later selects the shorter "Dívida"
        ' caption in ImprimeCabecalho.
        If Not glbSnapShot.EOF Then
            locPortaria163 = CShort(glbSnapShot("idCategoriaDespesa").Value)
        End If
        glbSnapShot.Close()

        ' Defaults to a single space, so the department slot prints blank when departments are off
        ' or ParametrosOrcamento has no row.
        locdsDepartamento = " "
        'Verifica se utiliza Departamento-------------------------------------------------
        If glbUsaDepartamento Then
            glbSQL = "SELECT * FROM ParametrosOrcamento"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, snpAuxiliar) Then
                ' Restores the default pointer before leaving on failure.
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpAuxiliar.EOF Then locdsDepartamento = snpAuxiliar("dsDepartamento").Value

            snpAuxiliar.Close()
        End If

        supAtribuiPermissaoBotoes(Me)

        Me.Height = 4710

        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        ' Marks the form so that the first Paint clears it once.
        Me.Tag = "#LIMPAR#"

        ' Switches the global database, name and ODBC source to the CP set. Form_Unload restores
        ' the IA set.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP

            glbDataBaseODBC = glbDataBaseCPODBC
        End If

    End Sub

    Private Sub Form_Paint() Handles Me.Paint 'VB6 Me
        '
        '  Limpa Formulario
        '
        If Me.Tag = "#LIMPAR#" Then
            ' The tag is cleared before supLimpaForm, so only the first paint clears the form and
            ' later repaints keep the user's entries.
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload 'VB6 Me

        Me.Hide()

        ' Mirrors the switch made in Form_Load, so other forms get the IA database back.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA

            glbDataBaseODBC = glbDataBaseIAODBC
        End If

        ' Drops the group object whose description both header routines print.
        clsGrupoUnidadeGestora = Nothing

    End Sub

    '
    '
    Private Sub ImprimeCabecalho()

        ' Each supMontaLinha call places text into locLinha with a width equal to the text length
        ' and a starting column, as the layout below shows. supImprimeLinha then emits the built
        ' line.
        supMontaLinha(locLinha, ("Unidade Gestora : "), 20, "E", 1)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 20)
        supImprimeLinha(locLinha, "")

        ' Reads the current row of snpDespesa, so the recordset must be open and positioned.
        ' Category 3 prints the current-expense columns, and any other value prints the capital
        ' columns.
        If snpDespesa("cdCategoriaNivel1").Value = 3 Then
            supMontaLinha(locLinha, ("Órgão"), 5, "E", 1)
            supMontaLinha(locLinha, ("------------------- Despesas Correntes -------------------"), 59, "E", 57)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, ("Unidade Orçamentária"), 20, "E", 3)
            supMontaLinha(locLinha, ("Pessoal"), 7, "E", 72)
            supMontaLinha(locLinha, ("Juros e Encargos"), 16, "E", 81)
            supMontaLinha(locLinha, ("Outras Despesas"), 15, "E", 100)
            supMontaLinha(locLinha, ("Total"), 5, "E", 128)
            supImprimeLinha(locLinha, "")

            ' The department caption is printed only when departments are in use, at column 5 of
            ' the third header row.
            If glbUsaDepartamento Then
                supMontaLinha(locLinha, (locdsDepartamento), 30, "E", 5)
            End If

            supMontaLinha(locLinha, ("e Encargos Sociais"), 18, "E", 61)
            supMontaLinha(locLinha, ("da Dívida"), 10, "E", 88)
            supMontaLinha(locLinha, ("Correntes"), 10, "E", 106)
            supImprimeLinha(locLinha, "")
        Else
            supMontaLinha(locLinha, ("Órgão"), 5, "E", 1)
            supMontaLinha(locLinha, ("------------------- Despesas de Capital -------------------"), 59, "E", 56)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, ("Unidade Orçamentária"), 20, "E", 3)
            supMontaLinha(locLinha, ("Investimentos"), 13, "E", 66)
            supMontaLinha(locLinha, ("Inversões"), 9, "E", 87)
            supMontaLinha(locLinha, ("Amortização da"), 14, "E", 101)
            supMontaLinha(locLinha, ("Total"), 5, "E", 128)
            supImprimeLinha(locLinha, "")

            ' Resets the buffer to 132 spaces, so the third row starts without text left over from
            ' the previous row.
            locLinha = VB6Methods.String6(132, " ")

            If glbUsaDepartamento Then
                supMontaLinha(locLinha, (locdsDepartamento), 30, "E", 5)
            End If

            supMontaLinha(locLinha, ("Financeiras"), 11, "E", 86)

            ' A locPortaria163 of 3, read in Form_Load, prints "Dívida" at column 109. Any other
            ' value prints "Dívida e Outras" at column 100 under "Amortização da".
            If locPortaria163 = 3 Then
                supMontaLinha(locLinha, ("Dívida"), 6, "E", 109)
            Else
                supMontaLinha(locLinha, ("Dívida e Outras"), 15, "E", 100)
            End If

            supImprimeLinha(locLinha, "")

            locLinha = VB6Methods.String6(132, " ")
        End If

        ' Ends the header with one more line, which is blank in the capital branch because the
        ' buffer was just reset.
        supImprimeLinha(locLinha, "")

    End Sub

    Private Sub ImprimeCabecalhoResumo()

        supMontaLinha(locLinha, ("Unidade Gestora : "), 20, "E", 1)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 20)
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, ("Órgão"), 5, "E", 1)
        supMontaLinha(locLinha, ("---------------------- T O T A I S ---------------------"), 59, "E", 57)
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, ("Unidade Orçamentária"), 20, "E", 3)
        supMontaLinha(locLinha, ("Despesas"), 8, "E", 67)
        supMontaLinha(locLinha, ("Despesas"), 8, "E", 86)

        ' The "Reserva / de Contingência" column is printed only while neither option 2 nor option
        ' 3 is selected. The same test at the second row keeps both header rows matched.
        If Not optOpcaoRelatorio(2).Value And Not optOpcaoRelatorio(3).Value Then
            supMontaLinha(locLinha, ("Reserva"), 7, "E", 106)
        End If

        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")

        If glbUsaDepartamento Then
            supMontaLinha(locLinha, (locdsDepartamento), 30, "E", 5)
        End If

        supMontaLinha(locLinha, ("Correntes"), 9, "E", 66)
        supMontaLinha(locLinha, ("de Capital"), 11, "E", 84)

        If Not optOpcaoRelatorio(2).Value And Not optOpcaoRelatorio(3).Value Then
            supMontaLinha(locLinha, ("de Contingência"), 15, "E", 98)
        End If

        supMontaLinha(locLinha, ("Total Geral"), 11, "E", 122)

        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")

        supImprimeLinha(locLinha, "")

    End Sub
    Private Sub ImprimeComentarioFinal()

        Dim contador As Short
        Dim maior As Short
        Dim locLinhaBranco As String

        ' Pushes the comments down by locnrSaltoLinhas blank lines.
        For contador = 1 To locnrSaltoLinhas
            locLinhaBranco = " "
            supImprimeLinha(locLinhaBranco, "")
        Next contador

        ' maior ends up as the length of the longest right-trimmed comment, so all three comments
        ' share one starting column.
        maior = VB6Methods.Len6(RTrim(locdsComentario1))

        maior = If(maior > VB6Methods.Len6(RTrim(locdsComentario2)), maior, VB6Methods.Len6(RTrim(locdsComentario2)))
        maior = If(maior > VB6Methods.Len6(RTrim(locdsComentario3)), maior, VB6Methods.Len6(RTrim(locdsComentario3)))

        ' Longer comments start further left. With maior = 45, Int(2.25) = 2, so the result is 1 +
        ' 4*10 = 41. With maior = 130 it is 1 + 0*10 = 1. With all comments blank it is 61.
        Dim proporcao As Short = 1 + (6 - Int(maior / 20)) * 10

        ' Keeps the comments together on one page. If both comment 2 and comment 3 are present and
        ' fewer than 3 lines remain, or only comment 2 is present and fewer than 2 remain, a page
        ' break is printed first. Comment 3 alone triggers no check.
        If Trim(locdsComentario2) <> "" And Trim(locdsComentario3) <> "" Then

            If glbLinhasRestantes < 3 Then
                ' Chr(12) is the form feed character, which starts a new page.
                locLinhaBranco = CStr(VB6VariantMethods.Chr6(CShort(12)))
                supImprimeLinha(locLinhaBranco, "")
            End If

        ElseIf Trim(locdsComentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                locLinhaBranco = CStr(VB6VariantMethods.Chr6(CShort(12)))
                supImprimeLinha(locLinhaBranco, "")
            End If
        End If

        '-------------------------------------------------------------------------
        '   Comentario 1
        '
        ' Imprimir coneudo da string, Alinhado a Esquerda alterando todos os caracteres a direita de brnaco para "E"
        '
        '-------------------------------------------------------------------------
        If Trim(locdsComentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            ' The text is trimmed, but its column is moved right by the number of leading spaces
            ' (RTrim length minus Trim length), so indentation is kept. For "  Obs" with proporcao
            ' 41, the text starts at column 43.
            supMontaLinha(locLinha, Trim(locdsComentario1), VB6Methods.Len6(Trim(locdsComentario1)), "E", proporcao + VB6Methods.Len6(RTrim(locdsComentario1)) - VB6Methods.Len6(Trim(locdsComentario1)))
            supImprimeLinha(locLinha, "")
        End If

        '-------------------------------------------------------------------------
        '   Comentario 2
        '
        ' Imprimir coneudo da string, Alinhado a Esquerda alterando todos os caracteres a direita de brnaco para "E"
        '
        '-------------------------------------------------------------------------
        If Trim(locdsComentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(locdsComentario2), VB6Methods.Len6(Trim(locdsComentario2)), "E", proporcao + VB6Methods.Len6(RTrim(locdsComentario2)) - VB6Methods.Len6(Trim(locdsComentario2)))
            supImprimeLinha(locLinha, "")
        End If

        '-------------------------------------------------------------------------
        '   Comentario 3
        '
        ' Imprimir coneudo da string, Alinhado a Esquerda alterando todos os caracteres a direita de brnaco para "E"
        '
        '-------------------------------------------------------------------------
        If Trim(locdsComentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(locdsComentario3), VB6Methods.Len6(Trim(locdsComentario3)), "E", proporcao + VB6Methods.Len6(RTrim(locdsComentario3)) - VB6Methods.Len6(Trim(locdsComentario3)))
            supImprimeLinha(locLinha, "")
        End If

    End Sub

End Class
