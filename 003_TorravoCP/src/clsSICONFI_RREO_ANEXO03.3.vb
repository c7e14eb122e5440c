' Writes optional closing comments into a spreadsheet report and builds a SQL expression that
' pulls a given level from a masked revenue code. The footer routine advances the shared row
' counter glfLinhaXLS through the subXLS helpers, so each comment lands on the row after the
' previous output.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class clsSICONFI_RREO_ANEXO03


    Private Sub ImprimeComentarioFinal()


        ' "N" suppresses the footer even when comment text is filled in.
        If glfIdImprimeRodape = "N" Then Exit Sub

        ' Spacer rows are added only when at least one comment has non-blank text.
        If Trim(glfDsComentario1) <> "" Or Trim(glfDsComentario2) <> "" Or Trim(glfDsComentario3) <> "" Then


            For I As Short = 1 To glfNrSaltoLinhas
                Call subXLSPulaLinha(1, glfLinhaXLS)
            Next
            If Trim(glfDsComentario1) <> "" Then
                Call subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                ' The merge spans columns 1–17 when glfChkMilharesValue is 1 and columns 1–11
                ' otherwise, so the comment covers the report's full width.
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(If(glfChkMilharesValue = 1, 17, 11)), 0, False)
                Call subXLSPulaLinha(1, glfLinhaXLS)
            End If

            If Trim(glfDsComentario2) <> "" Then
                Call subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(If(glfChkMilharesValue = 1, 17, 11)), 0, False)
                Call subXLSPulaLinha(1, glfLinhaXLS)
            End If

            If Trim(glfDsComentario3) <> "" Then
                Call subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(If(glfChkMilharesValue = 1, 17, 11)), 0, False)
                Call subXLSPulaLinha(1, glfLinhaXLS)
            End If

        End If

    End Sub


    Private Function FunMontarLinhaNaturezaNivel(parNomeCampo As String, parNivel As Short) As String
        ' retira a mascara do campo have.
        ' Ex:
        ' Utilizando  FunMontarLinhaNaturezaNivel("A.have_CodMascara", 1)
        ' Será montado:
        ' dbo.Funretornanivel(<prefixo>ppa.dbo.Fc_editamascara(A.have_CodMascara,<mascara da receita>), 1)

        Dim strRet As String
        ' With parNivel 2, "{3}" becomes "2"; the mask goes through ToSqlComString before
        ' insertion.
        strRet = String.Format("dbo.Funretornanivel({0}ppa.dbo.Fc_editamascara({1},{2}), {3})",
                                glbPrefixoPPA,
                                 parNomeCampo, glbMascaraReceita.ToSqlComString, parNivel)
        FunMontarLinhaNaturezaNivel = strRet
    End Function

End Class
