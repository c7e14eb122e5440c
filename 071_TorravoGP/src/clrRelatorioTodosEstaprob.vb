' Controller for a form that prints a probationary-period report for a date range and a chosen set
' of employees. Form_Load fills the two date masks from the shared selection object, falling back
' to fixed defaults, and creates the report object. The "Seleciona" event pushes the typed dates
' into that object, opens the selection form with it, and copies its dates back. Imprime hands the
' dates and the selection to the report, so Form_Load must run first.
Imports SULibrary

Public Class clrRelatorioTodosEstaprob
    Inherits SUControlador

    ''' <summary>
    ''' Shared by load, selection and printing, so choices made in the selection form reach the
    ''' report.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Private rel As clsRelatorioEstaProbatorio

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskdtAte As SUControls.ISUMask

    '------------------------------------------------------------------------------------
    Public Sub sbbButtonBar_Imprime()
        '------------------------------------------------------------------------------------
        Try

            ' CDate throws on text that is not a date, and rel is Nothing if Form_Load failed;
            ' either way supTrataErro handles it and no report is produced.
            rel.GerarRelatorio(CDate(mskDtDe.Text), CDate(mskdtAte.Text), dadosSelecaoFuncionario)

        Catch excErro As Exception

            'Retorna mensagens de erro   
            modRotinas.supTrataErro(Err())
        End Try
    End Sub

    '------------------------------------------------------------------------------------
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        '------------------------------------------------------------------------------------
        Try

            Select Case parEvento

                Case "Seleciona"

                    dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                    dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                    dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                    dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

                    dadosSelecaoFuncionario.dtDe = mskDtDe.Text
                    dadosSelecaoFuncionario.dtAte = mskdtAte.Text

                    GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

                    ' When the selection form returns, the masks take the dates it left in the
                    ' object, so changes made there replace the typed dates.
                    mskDtDe.Text = dadosSelecaoFuncionario.dtDe
                    mskdtAte.Text = dadosSelecaoFuncionario.dtAte

            End Select

        Catch excErro As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try
    End Sub

    '-----------------------------------------------------------------
    Public Sub Form_Load()
        '-----------------------------------------------------------------
        Try

            Call ajustaPropriedadesPadrao(Form)

            ' Both dates are reset only when dtDe is not a valid date; with a valid dtDe, dtAte is
            ' kept even if it is invalid.
            If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = "01/01/2017"
                dadosSelecaoFuncionario.dtAte = "31/12/2019"
            End If

            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            mskdtAte.Text = dadosSelecaoFuncionario.dtAte

            rel = New clsRelatorioEstaProbatorio

        Catch excErro As Exception
            modRotinas.supTrataErro(Err())
        End Try
    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
