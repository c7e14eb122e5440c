' Fills the carried-over fields of the payroll item entry at the module-level index x. Each entry
' is reached in two steps: first through arrayVerbaApontador by item code, then into
' arrayVerbaFicha by its Apontador. Most branches write vlBaseCalculo, vlComplemento.Value and
' vlAuxiliar of the current code from a fixed source code chosen by the current code. For codes
' 1093 to 1098 the source is picked by whether its InHabilitadoMovto flag differs from "N". Code
' 1109 instead builds a day-count text. Afterwards the private helper may replace vlAuxiliar with
' the QtMensal of 1062 or 1079, so its call has to stay last.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports GP.Dominio
Imports GP.DAO
Imports System.Math

Partial Public Module modCALCULO

    ''' <summary>
    ''' Reads the current item from arrayVerbaSequencia(x), so x must already point at a valid
    ''' sequence slot, and every code used as an index must exist in arrayVerbaApontador. A code
    ''' matched by none of the branches keeps its fields as they were. The closing helper call still
    ''' runs for that code, so its vlAuxiliar may still change.
    ''' </summary>
    Public Sub ProcessaVerbaVlComplemento()

        ' Codes 1093 to 1098 each try two sources in order: 1066 to 1071 first, then 1083 to 1088,
        ' each offset by the same step as the current code. For example, 1095 looks at 1068 and
        ' then 1085. The first source whose InHabilitadoMovto.Value differs from "N" wins, so an
        ' empty flag or any other value counts as usable. When both sources are "N", nothing is
        ' written.
        If arrayVerbaSequencia(x).cdVerba = 1093 Then 'Aviso Previo Indenizado
            'Concessão

            If arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).InHabilitadoMovto.Value <> "N" Then
                ' The three fields of the current code are all taken from 1066 in this branch, so
                ' base, complement and auxiliary value come from the same source entry.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).vlBaseCalculo  'Conc Anterior
                ' Only the Value inside vlComplemento is assigned, so the target keeps its own
                ' vlComplemento object and just its content changes.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).vlAuxiliar 'Projeção Anterior
            ElseIf arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).InHabilitadoMovto.Value <> "N" Then
                ' Fallback source, reached only when 1066 is flagged "N" and 1083 is not.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlAuxiliar 'Projeção Anterior
            End If

        ElseIf arrayVerbaSequencia(x).cdVerba = 1094 Then 'Aviso Previo Indenizado Diferença
            'Concessão

            If arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).InHabilitadoMovto.Value <> "N" Then
                ' Same two-step choice for 1094, using 1067 first and 1084 as the fallback.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlAuxiliar 'Projeção Anterior
            ElseIf arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).InHabilitadoMovto.Value <> "N" Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlAuxiliar 'Projeção Anterior
            End If

        ElseIf arrayVerbaSequencia(x).cdVerba = 1095 Then 'Aviso Previo Indenizado 13º Salário
            ' Concessão

            If arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).InHabilitadoMovto.Value <> "N" Then
                ' For 1095 the vlAuxiliar set here, or in the fallback below, does not survive.
                ' The helper called at the end lists 1095 and overwrites it with QtMensal of 1062.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).vlAuxiliar 'Projeção Anterior
            ElseIf arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).InHabilitadoMovto.Value <> "N" Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).vlAuxiliar 'Projeção Anterior
            End If

        ElseIf arrayVerbaSequencia(x).cdVerba = 1096 Then 'Aviso Previo Indenizado Férias
            'Concessão
            If arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).InHabilitadoMovto.Value <> "N" Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).vlComplemento.Value 'Projeção Anterior
                ' As with 1095, this vlAuxiliar for 1096 is replaced afterwards by QtMensal of
                ' 1062 in the helper.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1069).Apontador).vlAuxiliar 'Projeção Anterior
            ElseIf arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).InHabilitadoMovto.Value <> "N" Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1086).Apontador).vlAuxiliar 'Projeção Anterior
            End If

        ElseIf arrayVerbaSequencia(x).cdVerba = 1097 Then 'Licença Prêmio
            'Concessão
            If arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).InHabilitadoMovto.Value <> "N" Then
                ' Code 1097 prefers 1070 and falls back to 1087.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).vlAuxiliar 'Projeção Anterior
            ElseIf arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).InHabilitadoMovto.Value <> "N" Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).vlAuxiliar 'Projeção Anterior
            End If

        ElseIf arrayVerbaSequencia(x).cdVerba = 1098 Then 'Licença Prêmio 13º Salário
            ' Concessão

            If arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).InHabilitadoMovto.Value <> "N" Then
                ' Code 1098 prefers 1071 and falls back to 1088.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).vlAuxiliar 'Projeção Anterior
            ElseIf arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).InHabilitadoMovto.Value <> "N" Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).vlBaseCalculo  'Conc Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).vlComplemento.Value 'Projeção Anterior
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).vlAuxiliar 'Projeção Anterior
            End If

        ElseIf arrayVerbaSequencia(x).cdVerba = 1136 Then 'APESP
            'Concessão
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlBaseCalculo  'Conc Anterior
            ' The APESP codes skip the flag check, so 1136 takes its values from 1172 whatever
            ' that entry's InHabilitadoMovto holds, even "N".
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlComplemento.Value 'Projeção Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlAuxiliar 'Projeção Anterior

        ElseIf arrayVerbaSequencia(x).cdVerba = 1137 Then 'APESP Diferença
            'Concessão
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlBaseCalculo  'Conc Anterior
            ' Codes 1137, 1139, 1143 and 1251 all read 1173, while 1136, 1138, 1142 and 1250 all
            ' read 1172. A change to one source entry therefore reaches all four of its targets.
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlComplemento.Value 'Projeção Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlAuxiliar 'Projeção Anterior

        ElseIf arrayVerbaSequencia(x).cdVerba = 1138 Then ' APESP 13º Salário
            'Concessão
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlBaseCalculo  'Conc Anterior
            ' Code 1138 reads the same 1172 entry as 1136, so after this method both hold the same
            ' three values.
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlComplemento.Value 'Projeção Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlAuxiliar 'Projeção Anterior

        ElseIf arrayVerbaSequencia(x).cdVerba = 1139 Then ' APESP Diferença 13º Salário
            'Concessão
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlBaseCalculo  'Conc Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlComplemento.Value 'Projeção Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlAuxiliar 'Projeção Anterior

        ElseIf arrayVerbaSequencia(x).cdVerba = 1142 Then ' APESP Férias
            'Concessão
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlBaseCalculo  'Conc Anterior
            ' Codes 1142 and 1250 both read 1172 and end up identical to 1136 and 1138.
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlComplemento.Value 'Projeção Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlAuxiliar 'Projeção Anterior

        ElseIf arrayVerbaSequencia(x).cdVerba = 1143 Then ' APESP Férias Diferença
            'Concessão
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlBaseCalculo  'Conc Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlComplemento.Value 'Projeção Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlAuxiliar 'Projeção Anterior

        ElseIf arrayVerbaSequencia(x).cdVerba = 1250 Then ' APESP Férias
            'Concessão
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlBaseCalculo  'Conc Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlComplemento.Value 'Projeção Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlAuxiliar 'Projeção Anterior

        ElseIf arrayVerbaSequencia(x).cdVerba = 1251 Then ' APESP Férias Diferença
            'Concessão
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlBaseCalculo  'Conc Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlComplemento.Value 'Projeção Anterior
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlAuxiliar 'Projeção Anterior

        ElseIf arrayVerbaSequencia(x).cdVerba = 1109 Then 'Abono Pecuniário
            'Concessão
            glcValorAux = CShort(arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal / glcHrsUnicoDiaEscala + 0.009)
            ' glcValorAux is QtMensal of 2200 divided by glcHrsUnicoDiaEscala, plus 0.009, rounded
            ' to a whole number by CShort. For example, 80 / 8 gives 10.009, which becomes 10.
            ' With 19.96 / 8 = 2.495, the result is lifted to 2.504 and rounds to 3 instead of 2.
            ' A zero divisor makes the conversion throw, as does a quotient beyond the Short
            ' range.
            If glcValorAux = 1 Then
                ' Exactly one day gets the singular text with a trailing space, for example "1 Dia
                ' ".
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = glcValorAux & " Dia "
            ElseIf glcValorAux > 0 Then
                ' Two or more days give text such as "10 Dias". A result of zero or below leaves
                ' vlComplemento.Value unchanged, and this branch sets neither vlBaseCalculo nor
                ' vlAuxiliar.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = glcValorAux & " Dias"
            End If
        End If
        'carrega o campo valor aux com o nr o dias
        SubCarregaValoAuxiliarVerbaFeriasAbono(arrayVerbaSequencia(x).cdVerba)
    End Sub

    ''' <summary>
    ''' Replaces vlAuxiliar of the entry for PVerba with a monthly quantity: QtMensal of 1062 for
    ''' one group of codes and QtMensal of 1079 for the other. ProcessaVerbaVlComplemento calls it
    ''' after its branch chain, so any vlAuxiliar that chain just assigned to a listed code is lost
    ''' here.
    ''' </summary>
    Private Sub SubCarregaValoAuxiliarVerbaFeriasAbono(PVerba As Integer)

        ' The first match tests the entry's own cdVerba field. Codes in neither list keep whatever
        ' vlAuxiliar they already had.
        Select Case arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).cdVerba
            Case 1026, 1095, 1096, 1307
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAuxiliar = _
                arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).QtMensal

            ' Codes 1317, 1318, 1323 and 1325 take their quantity from 1079 rather than 1062.
            Case 1317, 1318, 1323, 1325
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAuxiliar = _
                arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).QtMensal

        End Select

        ' The second match tests cdverbaOrigem and runs after the first, so when both match, this
        ' assignment is the one that stays. For example, an entry whose cdVerba is 1095 and whose
        ' origin is 1317 ends with QtMensal of 1079, not of 1062.
        Select Case arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).cdverbaOrigem
            Case 1026, 1095, 1096, 1307
                ' An entry whose origin is one of 1026, 1095, 1096 or 1307 gets QtMensal of 1062
                ' even when its own code is in neither list.
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).QtMensal
            Case 1317, 1318, 1323, 1325
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).QtMensal
        End Select
    End Sub
End Module
