' Holds the per-lotação record used by the accounting-integration statement, plus two helpers used
' when producing the statement. The typIntegracaoLotacao structure must be built through New(True)
' or InitializeUDT so that its fixed-length fields exist. Its Clone replaces those fields with
' their own clones. VerificaCriticas_InicializaRelatorio starts the report header only while the
' caller's flag is not yet -1. funBuscaParametroLiquidoLocalDespesaInformada reads a per-month
' setting from ICTipo.
Option Explicit On
Option Strict On
Imports SUControls.modImports
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary.DataBinding
Imports VBLibrary.Strings
Imports GP.Comum.modComum
Imports GP.Comum.modComumGP_VB
Imports GP.Comum.modComumBasicoGP_VB
Imports GP.Comum.modComumPontoGP_VB
Imports GP.Integracao_Contabil.modComumGP_IC

Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits frmBase

#Region "Atributos"
    Friend Structure typIntegracaoLotacao
        Implements System.ICloneable

        Dim cdLotacao As String
        Dim cdverba As Short
        Dim CdTipoClassificacao As VBLibrary.VB6FixedString
        Dim dtLancamento As String
        Dim idLancamento As VBLibrary.VB6FixedString
        Dim tpNatureza As VBLibrary.VB6FixedString
        Dim vlLotacao As Decimal

        Dim dsVariavel As String
        Dim dsConta As String
        Dim inObrigacaoEmpresa As VBLibrary.VB6FixedString
        Dim cdFilial As Short

        '-------------------------------
        'Local Contabil + Retroativo
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~
        Dim cdLocalContabil As Double '152764

        '-------------------------------
        'Local Contabil + Retroativo
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~
        Dim cdTipoIntegracaoCopia As Short

        ''' <summary>
        ''' The argument is ignored; it only gives the structure a constructor, so that
        ''' InitializeUDT runs on creation.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            ' The fixed lengths are two characters for the classification type and one for each
            ' single-letter indicator.
            CdTipoClassificacao = New VBLibrary.VB6FixedString(2)
            idLancamento = New VBLibrary.VB6FixedString(1)
            tpNatureza = New VBLibrary.VB6FixedString(1)
            inObrigacaoEmpresa = New VBLibrary.VB6FixedString(1)
        End Sub

        Public Function Clone() As typIntegracaoLotacao
            Dim copia As typIntegracaoLotacao = Me
            ' The assignment above copies every field; each fixed-string field is then replaced by
            ' its Clone result instead of keeping the original's instance.
            copia.CdTipoClassificacao = CdTipoClassificacao.Clone()
            copia.idLancamento = idLancamento.Clone()
            copia.tpNatureza = tpNatureza.Clone()
            copia.inObrigacaoEmpresa = inObrigacaoEmpresa.Clone()
            Return copia
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure

#End Region

    Private Function VerificaCriticas_InicializaRelatorio(ByRef locIniciouRel As Short, ByVal locIdImprimeRodape As String) As Boolean
        
        ' Under Option Strict, Not is bitwise on the Short. Not -1 is 0, so the header is skipped
        ' only once the flag is -1. Any other value, such as 0, starts the report.
        If (Not locIniciouRel) <> 0 Then
            ' The header carries the company name, the period typed in mskdtDe and mskdtAte, and
            ' the reference month as mm/yyyy. <SR> is added only when locIdImprimeRodape is N. A
            ' failed start returns False and leaves the flag unchanged.
            If Not (supInicializaRelatorio(CShort(116), "<@ " & glbNomeEmpresa & "@><@ Movimento: " & mskdtDe.Text & " - " & mskdtAte.Text & "@><@" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><1/6>" & If(locIdImprimeRodape = "N", "<SR>", ""), Nothing)) Then
                VerificaCriticas_InicializaRelatorio = False
                Exit Function
            End If

            ' Later calls with the same ByRef flag skip straight to returning True.
            locIniciouRel = -1
        End If

        VerificaCriticas_InicializaRelatorio = True
        
    End Function

    Private Function funBuscaParametroLiquidoLocalDespesaInformada(ByVal pardtMes As String) As Boolean
        Dim locDataset As clsContainer

        locDataset = New clsContainer
        funBuscaParametroLiquidoLocalDespesaInformada = False

        ' The query filters integration type 1 for the month and year that Format6 takes from
        ' pardtMes.
        glbSQL = "Select inAjustaLiquidoLocalDespesaInformada from ICTipo"
        glbSQL = glbSQL & " where cdTipoIntegracao = 1"
        glbSQL = glbSQL & "   and nrMesExercicio =" & VBLibrary.VB6Methods.Format6(pardtMes, "MM", 0, 0)
        glbSQL = glbSQL & "   and nrAnoExercicio =" & VBLibrary.VB6Methods.Format6(pardtMes, "YYYY", 0, 0)

        CarregaSQL_GPEmpresa(glbSQL, locDataset)

        ' With no matching ICTipo row, the function keeps its False default.
        If Not locDataset.EOF Then
            funBuscaParametroLiquidoLocalDespesaInformada = locDataset.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean
        End If
    End Function

End Class
