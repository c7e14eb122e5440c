' Handles the competence month entered for a personnel expense. HabilitarCampo decides from the
' exercise and two levels of the expense nature code whether the field applies. ValidaCampo parses
' an MMYYYY value into DataCompetencia and checks its year against the movement date.
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class CompetenciaDespesasPessoalMG
    Private locDataCompetencia As Date

    Public Property DataCompetencia() As Date
        Get
            Return locDataCompetencia
        End Get
        Set(ByVal value As Date)
            locDataCompetencia = value
        End Set
    End Property

    ''' <summary>
    ''' Enabled only from exercise 2021 on, when level 2 of the nature code is 1 and level 4 is 92.
    ''' A null or empty code disables the field.
    ''' </summary>
    Public Function HabilitarCampo(parExercicio As Short, parcdNaturezaDespesa As String) As Boolean
        If String.IsNullOrEmpty(parcdNaturezaDespesa) Then
            HabilitarCampo = False
        Else
            HabilitarCampo = parExercicio >= 2021 _
                        AndAlso FuncoesMascaraNaturezas.fugRetornaValorNivelNatureza(parcdNaturezaDespesa, 2) = 1 _
                        AndAlso FuncoesMascaraNaturezas.fugRetornaValorNivelNatureza(parcdNaturezaDespesa, 4) = 92
        End If
    End Function

    ''' <summary>
    ''' Formats the input to six digits, builds 01/MM/YYYY and parses it with CDate. The year must
    ''' be earlier than the movement year and no more than ten years before it. Example: 032020 with
    ''' a movement in 2024 gives 01/03/2020 and is accepted, while a year of 2013 is refused.
    ''' </summary>
    Public Function ValidaCampo(ByRef parMensagem As String,
                                parDataCompentencia As String,
                                parDtMovimento As Date) As Boolean
        Dim locData As String
        locData = VB6Methods.Format6(parDataCompentencia, "000000", 0, 0)

        locData = "01/" + Mid(locData, 1, 2) + "/" + Mid(locData, 3, 4)
        locDataCompetencia = CDate(locData)

        If Year(locDataCompetencia) >= Year(parDtMovimento) Then
            parMensagem = "Ano inválido, não poderá ser maior ou igual ao Ano da emissão do empenho."
            ValidaCampo = False
            Exit Function
        ElseIf Year(locDataCompetencia) < (Year(parDtMovimento) - 10) Then
            parMensagem = "Ano inválido."
            ValidaCampo = False
            Exit Function
        End If
        ValidaCampo = True
    End Function
End Class
