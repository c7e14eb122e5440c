' Holds the shared state of a form built on frmBase: two DAO recordsets, ten typQualquer arrays
' (net and gross remuneration, pension and retirement, plus personal, employer, benefit and
' amortization) that back its grids, a Short, a String and the designer's component container.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmFuPrVerbas
    Inherits Torravo.GP.frmBase


    Dim snpInstalacao As VBLibrary.DAORecordset
    Dim snpWk As VBLibrary.DAORecordset
    'Controle de Grid
    Dim LocRemuneracao() As typQualquer
    Dim LocRemuneracaoLiquida() As typQualquer
    Dim LocPensao() As typQualquer
    Dim LocPensaoLiquida() As typQualquer
    Dim LocAposentadoria() As typQualquer
    Dim LocAposentadoriaLiquida() As typQualquer
    Dim LocPessoal() As typQualquer
    Dim LocPatronal() As typQualquer
    Dim LocBeneficio() As typQualquer
    Dim LocAmortizacao() As typQualquer


    Dim x As Short
    Dim LocControle As String

#Region " Código gerado pelo Windows Form Designer "

    Private components As System.ComponentModel.IContainer

#End Region

End Class
