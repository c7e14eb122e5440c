' Loads the leave-reason intervals of one competence into the shared calendar matrix
' MatrizInstalacaoCalendario. A single query joins the interval history with the leave-reason
' history, and each returned row is appended as a new matrix entry with type 6. When rows exist,
' the competence is also recorded as a "#YYYYMM#" marker in dtMatrizInstalacaoCalendario. Entries
' are only ever appended, so the matrix and the marker string keep growing across calls for
' different competences.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GARMETIX.eSocial.eSocialFila
Imports GP.eSocial
Imports GARMETIX.eSocial.Model
Imports System.Data.SqlClient
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports VBLibrary
Imports eSocial
Partial Public Module modESCALA

#Region "Calendário "

    ''' -----------------------------------------------------------------------------------------------------------
    '''Buscando os afastamentos. Não serão contemplados aqui, movimentos com afastamento por exemplo
    '''para a mudança de cálculo ou contrato extinto
    ''' -----------------------------------------------------------------------------------------------------------
    Public Function Calendario_A0_MatrizCalend_Data(ByVal pdtCompetenciaIntervalo As String) As Boolean

        ' Holds the joined interval rows. It is closed only inside the success branch below.
        Dim rsMotAfast As DAORecordset
        ' Defaults to False. The result turns True only when the query returns at least one row,
        ' so an empty competence reports False and adds no marker.
        Calendario_A0_MatrizCalend_Data = False
        'Tratando motivo de afastamento por data
        LocSqlEscala = "               SELECT MAI.* FROM MotivoAfastamentoIntervalo_Historico MAI, MotivoAfastamento_Historico MOT"
        LocSqlEscala = LocSqlEscala & " WHERE MOT.cdAfastamento = MAI.cdAfastamento"
        LocSqlEscala = LocSqlEscala & "   AND MOT.dtCompetencia = MAI.dtCompetencia"
        ' Rows whose reason history has inMovimentoCedencia other than 0 are left out. Both tables
        ' must also match on code and competence.
        LocSqlEscala = LocSqlEscala & "   AND MOT.inMovimentoCedencia = 0"
        ' The competence is sent as a #MM/DD/YYYY# date literal, so pdtCompetenciaIntervalo must
        ' be a string that Format6 can read as a date.
        LocSqlEscala = LocSqlEscala & "   AND MOT.dtCompetencia = #" & VB6Methods.Format6(pdtCompetenciaIntervalo, "MM/DD/YYYY", 0, 0) & "#"
        LocSqlEscala = LocSqlEscala & " ORDER BY MAI.cdAfastamento, MAI.sqIntervalo"

        ' Both the marker and the loop run only when this test holds. In the other case nothing
        ' changes and the result stays False.
        If (Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsMotAfast)) = 0 Then
            If Not rsMotAfast.EOF Then
                ' Adds "#" + YYYYMM + "#" to the marker string. The delimiters keep markers for
                ' different competences apart when they are concatenated.
                dtMatrizInstalacaoCalendario = dtMatrizInstalacaoCalendario & "#" & VB6Methods.Format6(pdtCompetenciaIntervalo, "YYYYMM", 0, 0) & "#"
                Calendario_A0_MatrizCalend_Data = True
            End If

            ' i is not declared here. Its value is replaced inside the loop before any use.
            i = 0
            While Not rsMotAfast.EOF
                ' Grows the matrix by one slot per row and keeps the existing entries. For
                ' example, an upper bound of 4 becomes 5.
                VB6ArrayMethods.RedimPreserve6(MatrizInstalacaoCalendario, 0, VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1) + 1)
                ' Points i at the slot just added, 5 in that example. The ORDER BY makes entries
                ' land in cdAfastamento, then sqIntervalo, order.
                i = VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1)
                ' Type 6 sets these entries apart from other calendar entries. The rest-day,
                ' holiday, vacation and schedule flags are fixed here and not read from the row.
                MatrizInstalacaoCalendario(i).tpCalendario = 6
                MatrizInstalacaoCalendario(i).cdSituacao = rsMotAfast("cdAfastamento").Value
                MatrizInstalacaoCalendario(i).sqIntervalo = rsMotAfast("sqIntervalo").Value
                MatrizInstalacaoCalendario(i).tpDia = 1
                MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = "N"
                MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = "N"
                MatrizInstalacaoCalendario(i).inMovtoVariavel = 0
                MatrizInstalacaoCalendario(i).InJornadaMensal = 0
                MatrizInstalacaoCalendario(i).InHorario = 0

                ' The payment, deduction and loss rules come from the interval row, so each
                ' interval can carry its own settings.
                MatrizInstalacaoCalendario(i).inPagaProporcional.Value = rsMotAfast("inPagaProporcional").Value
                MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = rsMotAfast("inPagaProporcionalV").Value
                MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = rsMotAfast("inDeduzHorasTrab").Value
                MatrizInstalacaoCalendario(i).inPerdeAdiantamento.Value = rsMotAfast("inPerdeAdiantamento").Value
                MatrizInstalacaoCalendario(i).inPerdeContribSindical.Value = rsMotAfast("inPerdeContribSindical").Value
                MatrizInstalacaoCalendario(i).inPerdeValeTransporte = rsMotAfast("inPerdeValeTransporte").Value
                MatrizInstalacaoCalendario(i).inContaFevAte30 = rsMotAfast("inContaFevAte30").Value
                MatrizInstalacaoCalendario(i).inContaAte31 = rsMotAfast("inContaAte31").Value

                MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"
                ' Stores the competence read from the row. The join makes it equal to the
                ' requested one.
                MatrizInstalacaoCalendario(i).dtCompetenciaIntervalo = rsMotAfast("DtCompetencia").Value
                MatrizInstalacaoCalendario(i).nrDiasRepousoEscala = 0
                MatrizInstalacaoCalendario(i).nrDiasUteisEscala = 0

                MatrizInstalacaoCalendario(i).cdVerbaHorasDia = rsMotAfast("cdVerbaHorasDia").Value
                MatrizInstalacaoCalendario(i).cdVerbaHorasNot = rsMotAfast("cdVerbaHorasNot").Value
                MatrizInstalacaoCalendario(i).cdVerbaHorasExced = rsMotAfast("cdVerbaHorasExced").Value
                MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced = rsMotAfast("cdVerbaHorasNotExced").Value

                ' Every day and hour accumulator for groups _1, _2 and _4, plus the
                ' interrupted-holiday fields, starts at zero in each new entry.
                MatrizInstalacaoCalendario(i).nrDias_1 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasDia_1 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasExced_1 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasNot_1 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 = 0

                MatrizInstalacaoCalendario(i).nrDias_2 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasDia_2 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasExced_2 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNot_2 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_2 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasDia_2 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasExced_2 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasNot_2 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasNotExced_2 = 0

                MatrizInstalacaoCalendario(i).nrDias_4 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasDia_4 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasExced_4 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNot_4 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_4 = 0

                MatrizInstalacaoCalendario(i).nrDiasFerInterr = 0
                MatrizInstalacaoCalendario(i).qtHorasDiaFerInterr = 0
                MatrizInstalacaoCalendario(i).qtHorasExcedFerInterr = 0
                MatrizInstalacaoCalendario(i).qtHorasNotFerInterr = 0
                MatrizInstalacaoCalendario(i).qtHorasNotExcedFerInterr = 0

                ' Moves to the next row. Without this call the loop would never reach EOF.
                rsMotAfast.MoveNext()
            End While
            rsMotAfast.Close()
        End If

    End Function

#End Region

End Module
