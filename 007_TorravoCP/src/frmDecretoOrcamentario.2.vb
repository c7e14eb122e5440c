' Builds a budget decree report, printing department subtotals and page headers through the shared
' SU print routines and report globals. funTotalizaDepartamento scans ahead in the snpValores
' recordset to sum one department's rows, then returns to where it started. It prints the
' department code line and its description. funImprimeCabecalho prints the management-unit heading
' and the column titles for the totals. The form clears itself on its first paint after loading.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUPRINT
Imports SULibrary.modVBMEN
Imports SUControls.SUTela
Imports SULibrary.modSULIB
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports VBLibrary.Events
Partial Public Class frmDecretoOrcamentario
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Bookmark of the first row of the department group, so the recordset can return there after
    ''' summing.
    ''' </summary>
    Dim locChavePrev As Object

    Private Sub cmdConfigura_Click()

        'inicializações padrões do relatorio
        DoEvents6()
        ' Resets the report globals, then sets the report code and the two titles with print
        ' positions 21 and 80.
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 21
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        ' Opens the report configuration form modally, limited to an annual period.
        Dim frm = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        frm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelAnual
        supAbreFormModal(frm, "", True)

        supVoltaCampo(txtNrDecreto)

    End Sub

    Private Sub funTotalizaDepartamento()

        'inicialização dos totalizadores
        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0

        locChavePrev = ""

        If Not snpValores.EOF Then

            ' Remembers the group start so printing below reads this row's codes, not the row that
            ' ended the loop.
            locChavePrev = snpValores.Bookmark
            locDepartamento = snpValores("cdDepartamento").Value

            ' Runs while organ, unit and department all equal the current values; locOrgao and
            ' locUnidade must already be set by the caller, and locDepartamento comes from the
            ' first row.
            Do While Not (locOrgao <> snpValores("cdOrgao").Value Or locUnidade <> snpValores("cdUnidade").Value Or locDepartamento <> snpValores("cdDepartamento").Value)

                ' Null amounts count as zero, so a row with a missing quarter still adds its other
                ' values.
                locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locTrimestre1 = locTrimestre1 + If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                locTrimestre2 = locTrimestre2 + If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                locTrimestre3 = locTrimestre3 + If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                locTrimestre4 = locTrimestre4 + If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

                snpValores.MoveNext()
                ' Ends the scan at the end of the recordset, before the loop condition reads
                ' fields of a missing row.
                If snpValores.EOF Then Exit Do

            Loop

            snpValores.Bookmark = locChavePrev

        End If

        ' Code layout example: with a unit mask of 3, the organ fills columns 1–2, the unit 3–5,
        ' the dot column 6 and the department starts at column 7.
        supMontaLinha(locLinha, Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, "D", 1)
        supMontaLinha(locLinha, Format6(snpValores("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 3)
        supMontaLinha(locLinha, ".", 1, "D", 1 + 2 + glbTamMascaraUnidade)
        supMontaLinha(locLinha, Format6(snpValores("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "D", 1 + 3 + glbTamMascaraUnidade)

        supImprimeLinha(locLinha, "")

        'Limpa a LInha
        locLinha = String6(132, " ")

        ' If the previous print started a new page, the header is repeated before the description
        ' line.
        If glbSaltouPagina Then
            funImprimeCabecalho()
        End If

        locdsOrgaoUnidade = funBuscaOrgaoUnidadeDepartamento(snpValores("cdOrgao").Value, snpValores("cdUnidade").Value, snpValores("cdDepartamento").Value, CInt(Me.mskcdUG.Text), False)

        ' An empty lookup result means the department is not registered; otherwise the description
        ' is cut to the 37-character field.
        If locdsOrgaoUnidade = "" Then
            supMontaLinha(locLinha, "Departamento não Cadastrado", 37, "E", 1)
        Else
            supMontaLinha(locLinha, Mid(locdsOrgaoUnidade, 1, 37), 37, "E", 1)
        End If

        funImprimeLinha()

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        mskcdUG.HelpContextID = 880000003

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        ' Marks the form so the first Paint clears it once.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' Clearing the tag makes this run only on the first paint.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub funImprimeCabecalho()

        ' UG code 9999 prints the heading "Geral" instead of the unit group name.
        If Val(mskcdUG.Text) = 9999 Then

            'Limpa a LInha
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, "Geral", 5, "E", 2)
            supImprimeLinha(locLinha, "")

        Else

            'Limpa a LInha
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 50, "E", 19)
            supImprimeLinha(locLinha, "")

        End If

        ' Column titles are fixed-width strings aligned with the total and quarter columns.
        Dim locLinha1 = "                                                                             Total        1. Trimestre        2. Trimestre"
        supImprimeLinha(locLinha1, "<N>")
        locLinha1 = "                                                                                          3. Trimestre        4. Trimestre"
        supImprimeLinha(locLinha1, "<N>")
        locLinha1 = ""
        supImprimeLinha(locLinha1, "")

    End Sub

End Class
