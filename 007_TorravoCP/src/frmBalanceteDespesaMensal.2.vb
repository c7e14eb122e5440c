' Prints the column headings of the "Resumo Final" summary section of a report, and declares the
' form's input controls as WithEvents fields. CabecalhoResumo fills the shared locLinha buffer
' with supMontaLinha, placing each label by a text, a width, an "E" or "D" flag and a starting
' column, and then sends each finished row out with supImprimeLinha. The rows printed depend on
' which optOpcao entries are set, on PorFonteRecurso, and on whether the organ, unit and
' department masks all hold their highest codes.
Option Strict Off
Option Explicit On


Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUStrings


Partial Public Class frmBalanceteDespesaMensal
	Inherits SUControls.SUForm

    ''' <summary>
    ''' These fields are declared WithEvents so that handlers in other parts of this partial class
    ''' can attach to them with Handles clauses. Of these controls, CabecalhoResumo reads only
    ''' mskCdOrgao, mskCdUnidade and mskcdDepartamento.
    ''' </summary>
    Public WithEvents fraAplicacao As SUControls.SUFrame
    Public WithEvents chkIntra As SUControls.SUCheckBox
    Public WithEvents Frame3D5 As SUControls.SUFrame
    Public WithEvents mskCdDestino As SUControls.SUMask
    Public WithEvents mskCdProjetoAtividade As SUControls.SUMask
    Public WithEvents SpnDestino As VBLibrary.VB6UpDown
    Public WithEvents lblDsDestino As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents chkListaCodigoAplicacao As SUControls.SUCheckBox
    Public WithEvents chkListaFonteRecurso As SUControls.SUCheckBox
    Public WithEvents mskcdFonteRecurso As SUControls.SUMask
    Public WithEvents mskcdAplicacao As SUControls.SUMask
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chksemMovimento As SUControls.SUCheckBox
    Public WithEvents chkListaDespesaSecund As SUControls.SUCheckBox
    Public WithEvents chkListaEmpenhadoBruto As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
    Public WithEvents mskCdOrgao As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskDtMes As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblAplicacao As SUControls.SULabel

    ''' <summary>
    ''' Reads clsGrupoUnidadeGestora, optOpcao and PorFonteRecurso, so these must already be set
    ''' when it runs. It only builds and prints heading rows. Data rows are left to the caller.
    ''' </summary>
    Private Sub CabecalhoResumo()

        ' The label takes columns 1 to 23, so the group name starts at column 24, just after it,
        ' with room for up to 100 positions.
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 1)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 24)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Resumo Final", 15, "D", 60)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha)

        ' Options 1 and 3 share the code and specification layout in the Else branch. Every other
        ' case comes here, including the case where none of options 1, 2 or 3 is set.
        If optOpcao(1).Value = False And optOpcao(3).Value = False Then
            ' Without option 2 the heading has three rows: credit amounts, then month movements,
            ' then year-to-date movements.
            If optOpcao(2).Value = False Then
                If PorFonteRecurso Then
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, "Fonte de Recursos", 17, "E", 1)
                Else
                    ' The department limit follows the mask size. For example, when
                    ' glbTamMascaraDepartamento is 3, organ 99, unit 99 and department 999 print
                    ' "Unidade Orçamentária". Any other size above 3 expects 9999. Because this
                    ' test uses And rather than AndAlso, all of its parts are evaluated even when
                    ' glbUsaDepartamento is False.
                    If (glbUsaDepartamento) And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Unidade Orçamentária", 20, "E", 1)
                    Else
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Órgão", 5, "E", 1)
                    End If
                End If
                ' The first label ends before column 27, so these credit columns start there,
                ' whichever first label was chosen.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Saldo Inicial", 16, "E", 27)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Suplementações", 17, "E", 44)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Reduções", 8, "E", 68)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Reservado", 9, "E", 85)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Total Créditos", 14, "E", 98)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Saldo Disponível", 16, "E", 114)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha)

                ' The month row and the year row use the same columns (42, 60, 80, 101, 114), so
                ' each year figure lines up under its month figure.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Empenhado no Mês", 16, "D", 42)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Liquidado no Mês", 16, "D", 60)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Anulado no Mês", 14, "D", 80)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Pago no Mês", 11, "D", 101)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Empenhos a Pagar", 16, "D", 114)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha)

                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Empenhado no Ano", 16, "D", 42)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Liquidado no Ano", 16, "D", 60)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Anulado no Ano", 14, "D", 80)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Pago no Ano", 11, "D", 101)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Pagtos a Efetuar", 16, "D", 114)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha)
            Else
                ' With option 2 the heading has two rows. The starting columns 60, 77, 104 and 116
                ' leave the left side free for the item description.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Dotação Inicial", 16, "D", 60)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Suplementações", 17, "D", 77)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Reduções", 8, "D", 104)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Total Créditos", 14, "D", 116)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha)

                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Empenhado no Mês", 16, "D", 60)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Empenhado no Ano", 16, "D", 78)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Reservado", 14, "D", 98)
                ' Here "Saldo Disponível" uses the "E" flag, while the other labels in this row
                ' use "D".
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Saldo Disponível", 16, "E", 114)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha)
            End If
        Else
            ' The code and specification layout gives each line a code at column 1 and its
            ' description at column 20. The amount columns start at column 59.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Código", 6, "D", 1)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Especificação", 15, "E", 20)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Créditos", 17, "D", 59)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Empenhado no Mês", 18, "D", 76)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Empenhado no Ano", 18, "D", 94)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Saldo Disponível", 16, "D", 114)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha)

            ' The second row tracks payments when option 1 is set. Otherwise, when only option 3
            ' is set, it tracks liquidations. Both rows end at column 114 or later.
            If optOpcao(1).Value Then
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Pago no Mês", 14, "D", 80)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Pago no Ano", 11, "D", 101)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Saldo a Pagar", 13, "D", 117)
            Else
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Liquidado no Mês", 16, "D", 78)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Liquidado no Ano", 16, "D", 96)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Saldo a Liquidar", 16, "D", 114)
            End If
            ' Both branches share this single print call, so each branch above only fills the
            ' buffer.
            SULibrary.modSUPRINT.supImprimeLinha(locLinha)
        End If

    End Sub
End Class
