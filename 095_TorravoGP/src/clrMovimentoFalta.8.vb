' Holds the controller logic of an absence-entry screen, whose grid rows live in the LocMovimento
' array of typFalta records. Verifica_Intervalos_Grid checks one row's period against the other
' rows and returns "OK" or a message. VerificaEscala reads the daily schedule hours for the
' selected row and calculates them only while the stored value is zero. The employee-selection
' handler fills glfCdMatricula and glfDtAdmissao, and the tooltip handler also compares against
' glfCdMatricula when it picks which observation text to show.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports GP
Imports GP.modComum
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports SUControls
Imports VBLibrary

Partial Public Class clrMovimentoFalta
    Inherits SUControlador

    '************************************************************ TYPES ************************************************************************

    Friend Structure typFalta
        ''' <summary>
        ''' One grid row of an absence entry, with every date and hour count kept as text, so date
        ''' logic must format or validate these fields before comparing them.
        ''' </summary>
        Dim CdAusencia As String
        Dim dsAusencia As String
        Dim INSITUACAO As String
        Dim dtInicio As String
        Dim dtFim As String
        Dim nrDias As String
        Dim nrHorasDiurnas As String
        Dim nrHorasNoturnas As String
        Dim nrHorasExcedeDiurnas As String
        Dim nrHorasExcedeNoturnas As String
        Dim Status As String
        Dim dtInicioExclui As String
        ''' <summary>
        ''' Marshals the flag as a 16-bit VARIANT_BOOL, the layout COM expects for a Boolean.
        ''' </summary>
        <MarshalAs(UnmanagedType.VariantBool)> Dim inPermiteFaltaFerias As Boolean
        Dim DsObservacoes As String
        Dim cdMatricula As Integer
        Dim sqContrato As Integer
    End Structure

    Friend Structure typMeses
        Dim C1 As String
        Dim C2 As String
    End Structure



    '******************************************************** CONSTRUTOR ***********************************************************************

    Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    '********************************************************* MÉTODOS 1 ***********************************************************************

    Private Function Verifica_Intervalos_Grid(pLinha As Short) As String

        Dim wCodCalc As Short
        Dim VgFimAtual As Object
        ' Dates are formatted as yyyy/mm/dd so that plain string comparison follows calendar
        ' order.
        Dim VgInicioAtual As Object = VB6Methods.Format6(LocMovimento(pLinha).dtInicio, "yyyy/mm/dd", 0, 0)
        Verifica_Intervalos_Grid = "OK"
        ' A row with no valid end date is treated as a single day that ends on its start date.
        If VB6Methods.IsDate6(LocMovimento(pLinha).dtFim) Then
            VgFimAtual = VB6Methods.Format6(LocMovimento(pLinha).dtFim, "yyyy/mm/dd", 0, 0)
        Else
            VgFimAtual = VB6Methods.Format6(LocMovimento(pLinha).dtInicio, "yyyy/mm/dd", 0, 0)
        End If
        Dim VgLinhaInicio As Object
        Dim VgLinhaFim As Object
        Dim VgCdAusencia As Object = LocMovimento(pLinha).CdAusencia
        ' Walks from index 1 to the upper bound and skips the row under test, so index 0 is never
        ' compared.
        For wCodCalc = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
            If wCodCalc <> pLinha Then
                ' A row is compared only if it has the same absence code, or if it is a "D" row
                ' and the row being checked is an "H" row.
                If VgCdAusencia = LocMovimento(wCodCalc).CdAusencia Or (LocMovimento(wCodCalc).INSITUACAO = "D" AndAlso LocMovimento(pLinha).INSITUACAO = "H") Then
                    ' Rows missing either date are skipped, because an open-ended period has no
                    ' range to test.
                    If LocMovimento(wCodCalc).dtInicio & "" <> "" And LocMovimento(wCodCalc).dtFim & "" <> "" Then
                        VgLinhaInicio = VB6Methods.Format6(LocMovimento(wCodCalc).dtInicio, "yyyy/mm/dd", 0, 0)
                        VgLinhaFim = VB6Methods.Format6(LocMovimento(wCodCalc).dtFim, "yyyy/mm/dd", 0, 0)
                        If VgInicioAtual = VgLinhaInicio Or VgInicioAtual = VgLinhaFim Or VgFimAtual = VgLinhaInicio Or VgFimAtual = VgLinhaFim Then
                            Verifica_Intervalos_Grid = "O período deste lançamento já está informado"
                            Exit Function
                        End If
                        ' This check catches an end date that falls inside the other period.
                        ' Example: a row for days 5 to 10, compared with a row for days 8 to 20,
                        ' fails here because 10 is after 8 and not after 20.
                        If VgFimAtual > VgLinhaInicio And VgFimAtual <= VgLinhaFim Then
                            Verifica_Intervalos_Grid = "O período deste lançamento já está informado"
                            Exit Function
                        End If
                        ' The two checks below cover a row that wholly contains the other period,
                        ' and a row that starts before the other period and runs into it.
                        If VgFimAtual >= VgLinhaInicio And VgFimAtual >= VgLinhaFim And VgInicioAtual < VgLinhaFim Then
                            Verifica_Intervalos_Grid = "O período deste lançamento já está informado"
                            Exit Function
                        End If
                        If VgInicioAtual <= VgLinhaFim And VgInicioAtual <= VgLinhaInicio And VgLinhaInicio < VgFimAtual Then
                            Verifica_Intervalos_Grid = "O período deste lançamento já está informado"
                            Exit Function
                        End If
                    End If
                End If
            End If
        Next
    End Function

    Private Function VerificaEscala(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PTipo As Object, ByVal PData As Object) As Double

        ' A nonzero value means the hours were already worked out, so no schedule is generated
        ' again. The parameters are not read.
        If glcHrsUnicoDiaEscala = 0 Then
            If (LocMovimento(Me.trgMovimento.RowIndex).dtFim & "") <> "" Then
                glbParametro = LocMovimento(Me.trgMovimento.RowIndex).dtFim
            Else
                ' With no end date, the schedule window runs 30 days from the start date, so a
                ' start on day 1 gives day 31.
                glbParametro = VB6VariantMethods.DateAdd6("d", 30, LocMovimento(Me.trgMovimento.RowIndex).dtInicio)
            End If

            Call Calendario_A0_GeraEscala(LocMovimento(Me.trgMovimento.RowIndex).dtInicio, glfCdEscalaTrabalho, glfCdFilial, glfNrSequenciaIndicador, False, True)
            Call Calendario_A0_HrsEscala(glfCdEscalaTrabalho)
        End If
        VerificaEscala = glcHrsUnicoDiaEscala

    End Function


    Private Sub DesabilitaCampos()
        Me.txtNmFuncionario.Enabled = False
        Me.txtCdMatricula.Enabled = False
        Me.mskSqContrato.Enabled = False
        Me.CmdBotaoConsultaEspecifica.Enabled = False
    End Sub

    ''' <summary>
    ''' Supplies the hover text for the observations column, which is column 12.
    ''' </summary>
    Public Sub trgMovimento_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String)

        If Col = 12 Then 'Observações

            ' The loaded observations record is used only when its absence code, registration
            ' number, contract and start date all match this grid row. Otherwise the text comes
            ' from the row itself.
            If (glfObservacoes.FieldByName("cdAfastamento").AsInteger = Val(LocMovimento(Row).CdAusencia)) And _
               (glfObservacoes.FieldByName("cdMatricula").AsInteger = Val(glfCdMatricula)) And _
               (glfObservacoes.FieldByName("sqContrato").AsInteger = Val(Me.mskSqContrato.Text)) And _
               (Format(glfObservacoes.FieldByName("dtInicioAfastamento").AsString, "mm/dd/yyyy") = Format(LocMovimento(Row).dtInicio, "mm/dd/yyyy")) Then
                Value = glfObservacoes.FieldByName("dsObservacoes").AsString
            Else
                If glfObservacoes.FieldByName("cdAfastamento").AsInteger = 0 Then ' Falta não é de origem da rescisão, e sim foi inserido via Movimento.
                    Value = LocMovimento(Row).DsObservacoes
                Else
                    Value = LocMovimento(Row).DsObservacoes
                End If

            End If
        End If

    End Sub

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            glfCdMatricula = SelecaoFuncionario.Matricula
            glfDtRescisao = glcDtRescisao
            Me.CmdBotaoConsultaEspecifica.Enabled = False
            ' Clears the previous employee's admission date first, so a lookup that throws leaves
            ' it empty instead of stale.
            glfDtAdmissao = ""
            ' A nonempty termination date only triggers a warning. The selection still goes on and
            ' the admission date is still loaded.
            If BuscaInformacaoFuncionario(glfCdMatricula, CStr(Val(Me.mskSqContrato.Text)), "dtRescisao") <> "" Then
                supSMsgBox("Funcionário demitido!", MsgBoxStyle.Exclamation)
            End If
            glfDtAdmissao = BuscaInformacaoFuncionario(glfCdMatricula, CStr(Val(Me.mskSqContrato.Text)), "dtAdmissao")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '********************************************************* PROPRIEDADES ********************************************************************

    Dim glfDescricaoLog As String = ""
    Dim glfDataInicioApuracao As String = ""
    Dim glfDataFimApuracao As String = ""
    Dim glfNrSequenciaIndicador As String = ""
    Dim glfSqlFaltas As String = ""
    ''' <summary>
    ''' Set by the employee-selection handler and compared with the observations record in the
    ''' tooltip handler.
    ''' </summary>
    Dim glfCdMatricula As String = ""
    Dim glfDtAdmissao As String = ""

    '****************************************************** CONTROLES DE TELA ******************************************************************

End Class
