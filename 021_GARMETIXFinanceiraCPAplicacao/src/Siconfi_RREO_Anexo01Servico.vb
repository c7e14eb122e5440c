' Supplies fixed row tables for one report annex and passes a balance calculation through to a
' DAO. Each public obterIndices method rebuilds an instance container with its private subMonta
' helper. It then inserts rows that pair a report row index with a key, which is either a dotted
' code such as "1.1.1" or a literal row label. The three receita tables together cover every index
' from 21 to 96 exactly once, split among analytic, synthetic and label-keyed rows. The only
' database work goes through a DAO built once in the constructor from the caller's context values
' and databases. No builder depends on another, and each call starts from a new container.
Imports GARMETIX.Financeira.CP.Dominio
Imports AutoMapper
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio.Core


''' <summary>
''' Implements the annex service contract with two kinds of state: the DAO, set once, and eight
''' container fields. Each container field only ever holds the table produced by the latest call of
''' its own builder.
''' </summary>
Public Class Siconfi_RREO_Anexo01Servico
    Implements ISiconfi_RREO_Anexo01Servico

    'Prop
    Private _Anexo01DAO As Siconfi_RREO_Anexo01DAO
    ''' <summary>
    ''' Private holder for the DAO. The constructor assigns it, and only
    ''' subCalculaSaldoExerciciosAnteriores reads it. It is never reassigned afterwards, so one
    ''' service instance always queries the same databases, prefeitura, exercício and creating unit.
    ''' </summary>
    Private Property Anexo01DAO() As Siconfi_RREO_Anexo01DAO
        Get
            Return _Anexo01DAO
        End Get
        Set(value As Siconfi_RREO_Anexo01DAO)
            ' Nothing outside the constructor calls this setter. If it were ever used, later
            ' balance calculations would run against whatever DAO was assigned last.
            _Anexo01DAO = value
        End Set
    End Property

    'Construtor
    Public Sub New(ByVal parUFPrefeitura As String, ByVal parExercicio As Integer, ByVal parCdUgCriacao As String, ByVal parDatabaseMvto As DAODatabase, ByVal parDatabaseMvtoODBC As DAODatabase)
        'cria o dao com as databases cfme parametro
        Anexo01DAO = New Siconfi_RREO_Anexo01DAO(parUFPrefeitura, parExercicio, parCdUgCriacao, parDatabaseMvto, parDatabaseMvtoODBC)
    End Sub

    ''' <summary>
    ''' Defines only the indice field for this table, and obterIndices_QuadroReceitaIntraSintetica
    ''' adds no rows after calling it. Assigning a new container here means a reference returned by
    ''' an earlier call is not touched when the table is rebuilt.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntraSintetica()
        locQuadroReceitaIntraSintetica = New clsContainer
        locQuadroReceitaIntraSintetica.AddField("indice", enuContainerDataType.conInteger)
    End Sub

    ''' <summary>
    ''' Defines six fields, including three currency columns and an imprimeZero flag. The builder in
    ''' this class fills only indice and chave. The value columns and the flag are left at whatever
    ''' the container gives a new row, for other code to set.
    ''' </summary>
    Private Sub subMontaContainerReceitasAnaliticas()
        locQuadroReceitaOrcamentaria = New clsContainer
        locQuadroReceitaOrcamentaria.AddField("indice", enuContainerDataType.conInteger)
        locQuadroReceitaOrcamentaria.AddField("chave", enuContainerDataType.conString)
        locQuadroReceitaOrcamentaria.AddField("vlPrevisaoAtualizada", enuContainerDataType.conCurrency)
        locQuadroReceitaOrcamentaria.AddField("vlReceitaRealizadaNoBimestre", enuContainerDataType.conCurrency)
        locQuadroReceitaOrcamentaria.AddField("vlReceitaRealizadaAteBimestre", enuContainerDataType.conCurrency)
        locQuadroReceitaOrcamentaria.AddField("imprimeZero", enuContainerDataType.conBoolean)
    End Sub

    ''' <summary>
    ''' Defines indice and LinhasTotalizacao. The builder in this class sets only indice, so
    ''' LinhasTotalizacao is left at whatever the container gives a new row.
    ''' </summary>
    Private Sub subMontaContainerReceitasSinteticas()
        locQuadroReceitaOrcamentariaSintetica = New clsContainer
        locQuadroReceitaOrcamentariaSintetica.AddField("indice", enuContainerDataType.conInteger)
        locQuadroReceitaOrcamentariaSintetica.AddField("LinhasTotalizacao", enuContainerDataType.conString)
    End Sub

    ''' <summary>
    ''' Defines indice and cdNaturezaNivel. obterIndices_QuadroDespesaOrc_Analiticas replaces this
    ''' container straight after calling the helper, so this schema is not the one its caller
    ''' receives.
    ''' </summary>
    Private Sub subMontaContainerDespesaAnalitica()
        locQuadroDespesaOrc_Analiticas = New clsContainer
        locQuadroDespesaOrc_Analiticas.AddField("indice", enuContainerDataType.conInteger)
        locQuadroDespesaOrc_Analiticas.AddField("cdNaturezaNivel", enuContainerDataType.conString)
    End Sub

    ''' <summary>
    ''' Schema for label-keyed receita rows. Here chave holds the literal row text, such as "DÉFICIT
    ''' (VI)", not a dotted code.
    ''' </summary>
    Private Sub subMontaContainerReceitaOrcSemNivel()
        locQuadroReceitaOrc_SemNivel = New clsContainer
        locQuadroReceitaOrc_SemNivel.AddField("indice", enuContainerDataType.conInteger)
        locQuadroReceitaOrc_SemNivel.AddField("chave", enuContainerDataType.conString)
    End Sub

    ''' <summary>
    ''' Recreates the late-bound field as a container with indice and chave. Because the field is
    ''' typed Object, these member calls are resolved only at run time.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntra()
        loc_QuadroReceitasINTRA_Analiticas = New clsContainer
        loc_QuadroReceitasINTRA_Analiticas.AddField("indice", enuContainerDataType.conInteger)
        loc_QuadroReceitasINTRA_Analiticas.AddField("chave", enuContainerDataType.conString)
    End Sub

    ''' <summary>
    ''' Builds a new container with indice and cdNaturezaNivel for
    ''' obterIndices_QuadroReceitasINTRA_Analiticas. Rows from any earlier call are dropped, because
    ''' a new object replaces the field.
    ''' </summary>
    Private Sub subMontaContainerDespesasIntra()
        locConteinerDespesasIntra = New clsContainer
        locConteinerDespesasIntra.AddField("indice", enuContainerDataType.conInteger)
        locConteinerDespesasIntra.AddField("cdNaturezaNivel", enuContainerDataType.conString)
    End Sub

    ''' <summary>
    ''' Schema for label-keyed despesa rows. As with the receita counterpart, chave carries the
    ''' row's display text rather than a code.
    ''' </summary>
    Private Sub subMontaContainerDespesaOrcSemNivel()
        locQuadroDespesaOrc_SemNivel = New clsContainer
        locQuadroDespesaOrc_SemNivel.AddField("indice", enuContainerDataType.conInteger)
        locQuadroDespesaOrc_SemNivel.AddField("chave", enuContainerDataType.conString)
    End Sub

    ''' <summary>
    ''' The New initialisers on these fields produce empty containers that each builder replaces
    ''' before use. A caller therefore always gets the container built in the current call, never
    ''' one shared with an earlier call.
    ''' </summary>
    Dim locQuadroReceitaOrcamentaria As New clsContainer
    Dim locQuadroReceitaOrcamentariaSintetica As New clsContainer
    Dim locQuadroDespesaOrc_Analiticas As New clsContainer
    ''' <summary>
    ''' Paired with obterIndices_QuadroDespesaOrc_SemNivel, which fills indices 115 to 127 with
    ''' label keys.
    ''' </summary>
    Dim locQuadroDespesaOrc_SemNivel As New clsContainer ' Contém os dados dos Quadro em que no Document só vincula o índice, enquanto não faz montarequivalencia
    ''' <summary>
    ''' Declared without New, so this field is Nothing until obterIndices_QuadroReceitaOrc_SemNivel
    ''' has run once. Any other code that reads it earlier would hit a null reference.
    ''' </summary>
    Dim locQuadroReceitaOrc_SemNivel As clsContainer ' Contém os dados dos Quadro em que no Document só vincula o índice, enquanto não faz montarequivalencia
    ''' <summary>
    ''' Typed Object, so AddField, Insert and FieldByName on it are late-bound. A misspelt member
    ''' name here compiles and fails only when the call runs.
    ''' </summary>
    Dim loc_QuadroReceitasINTRA_Analiticas As Object = New clsContainer
    Dim locConteinerDespesasIntra As New clsContainer
    Dim locQuadroReceitaIntraSintetica As New clsContainer

    ''' <summary>
    ''' Adds no logic of its own. The months, the unit code and the optional final date go to the
    ''' DAO unchanged, including the default date. The five ByRef decimals come back holding
    ''' whatever the DAO call leaves in them.
    ''' </summary>
    Sub subCalculaSaldoExerciciosAnteriores(pardtMesInicial As Short,
                                            pardtMesFinal As Short,
                                            parcdUnidadeGestora As Short,
                                        ByRef parVlSuperavitInicial As Decimal,
                                        ByRef parVlSuperavit As Decimal,
                                        ByRef parvlReabCredAdicionalRealizado As Decimal,
                                        ByRef parVlRecursosArrecRPPSInicial As Decimal,
                                        ByRef parVlRecursosArrecRPPSAtualizada As Decimal,
                                Optional parDataFinal As Date = #12/30/1899#) Implements ISiconfi_RREO_Anexo01Servico.subCalculaSaldoExerciciosAnteriores
        ' The ByRef arguments are passed on directly rather than through locals, so any value the
        ' DAO writes to them reaches the caller without an extra copy step.
        Anexo01DAO.subCalculaSaldoExerciciosAnteriores(pardtMesInicial, pardtMesFinal, parcdUnidadeGestora, parVlSuperavitInicial, parVlSuperavit, parvlReabCredAdicionalRealizado, parVlRecursosArrecRPPSInicial, parVlRecursosArrecRPPSAtualizada, parDataFinal)
    End Sub

    ''' <summary>
    ''' Returns the analytic receita rows: 47 pairs of a report index from 24 to 81 and a three-part
    ''' code. The gaps in the index sequence are exactly the indices used by the synthetic builder.
    ''' For example, 27 sits between 26 ("1.1.3") and 28 ("1.2.1").
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Analiticas

        ' Must run first because it replaces the field with a new container. Without it, new rows
        ' would be appended to the table from a previous call, and every index would appear twice.
        subMontaContainerReceitasAnaliticas() 'Receitas analíticas

        ' Each Insert is followed by assignments that fill the row just added. Inserting a new row
        ' in between would send the following values to the wrong row.
        locQuadroReceitaOrcamentaria.Insert()
        ' The chave codes are grouped by their first two parts, such as 1.1, 1.2 and 1.3. Within
        ' each group the indices run consecutively, so 24 to 26 hold 1.1.1 to 1.1.3.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 24
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.1.1"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 25
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.1.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 26
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.1.3"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 28
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.2.1"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 29
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.2.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 30
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.2.3"
        ' The 1.3 group has seven rows, indices 32 to 38. The last code jumps from 1.3.6 to 1.3.9,
        ' so index 38 maps to "1.3.9" and not "1.3.7".
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 32
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.1"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 33
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 34
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.3"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 35
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.4"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 36
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.5"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 37
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.6"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 38
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.9"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 40
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.4.1"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 41
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.4.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 42
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.4.9"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 44
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.5.1"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 45
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.5.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 46
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.5.3"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 47
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.5.9"
        ' Group 1.6 has only one row, keyed "1.6.0" with index 48. A synthetic index (49) comes
        ' straight after it, before the 1.7 rows at 50 to 55.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 48
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.0"
        ' The 1.7 group starts at third digit 2 and runs 1.7.2 to 1.7.7, so no "1.7.1" key exists
        ' in this table.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 50
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 51
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.3"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 52
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.4"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 53
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.5"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 54
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.6"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 55
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.7"
        ' After 1.7.7 at index 55, the next analytic index is 57. Index 56 belongs to the
        ' synthetic table, and the 1.9 group then fills 57 to 61.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 57
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.1"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 58
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 59
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.3"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 60
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.4"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 61
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.9"
        ' Codes beginning with 2 start here at index 64. Indices 62 and 63 in between are both
        ' synthetic rows.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 64
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.1"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 65
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 67
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.2.1"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 68
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.2.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 69
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.3.0"
        ' "2.3.0" at index 69 is the only row of its group, in the same way as "1.6.0" at index
        ' 48.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 71
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 72
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.3"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 73
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.4"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 74
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.5"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 75
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.6"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 76
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.7"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 77
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.8"
        ' The 2.5 group skips digits: 2.5.2, 2.5.5 and 2.5.9 take the consecutive indices 79, 80
        ' and 81.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 79
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.5.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 80
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.5.5"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 81
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.5.9"

        ' The returned object is the field itself. A later call to this builder assigns a new
        ' container to the field and leaves this returned one as it is.
        Return locQuadroReceitaOrcamentaria

    End Function

    ''' <summary>
    ''' Returns 19 rows carrying only an index. Each value is a position that the analytic and
    ''' label-keyed receita tables leave unused in the 21 to 96 range. For example, 21, 22 and 23
    ''' come before the first analytic index, 24.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_Sinteticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Sinteticas

        ' Recreates the container so the 19 rows are not appended to those from a previous call.
        subMontaContainerReceitasSinteticas() 'Receitas sintéticas

        ' LinhasTotalizacao is never assigned in this method. Every row leaves this builder with
        ' only indice set.
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 21
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 22
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 23
        ' Each of 27, 31, 39, 43 and 49 sits immediately before the first index of an analytic
        ' code group: 28 for 1.2, 32 for 1.3, 40 for 1.4, 44 for 1.5 and 50 for 1.7.
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 27
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 31
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 39
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 43
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 49
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 56
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 62
        ' 62 and 63 are adjacent synthetic rows. 63 immediately precedes index 64, the first "2.1"
        ' analytic row.
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 63
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 66
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 70
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 78
        ' From 83 upward, synthetic rows interleave with the label-keyed rows instead: 83, 84, 85,
        ' 88 and 91 fill the spaces around 82, 86, 87, 89 and 90 from
        ' obterIndices_QuadroReceitaOrc_SemNivel.
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 83
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 84
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 85
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 88
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 91

        ' Returns the field. As with the other builders, a later call to this method assigns a new
        ' container to the field rather than changing this one.
        Return locQuadroReceitaOrcamentariaSintetica

    End Function

    ''' <summary>
    ''' Returns six despesa rows keyed by two-part codes: 3.1 to 3.3 at indices 108 to 110, and 4.4
    ''' to 4.6 at indices 112 to 114. Index 111 is not assigned in this table.
    ''' </summary>
    Public Function obterIndices_QuadroDespesaOrc_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_Analiticas

        ' The helper's container is discarded by the next statement. The call only affects the
        ' field between these two steps.
        subMontaContainerDespesaAnalitica() 'Despesas analíticas

        ' The container used for the result is created here, with indice and chave. So
        ' FieldByName("chave") below refers to a field that this schema defines.
        locQuadroDespesaOrc_Analiticas = New clsContainer
        locQuadroDespesaOrc_Analiticas.AddField("indice", enuContainerDataType.conInteger)
        locQuadroDespesaOrc_Analiticas.AddField("chave", enuContainerDataType.conString)

        ' Uses the same Insert-then-assign pattern as the receita tables. Each pair of assignments
        ' fills the row inserted just before it.
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 108
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "3.1"
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 109
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "3.2"
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 110
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "3.3"
        ' The numbering skips from 110 to 112, so the 4.x rows start at 112 and not 111.
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 112
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "4.4"
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 113
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "4.5"
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 114
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "4.6"

        ' Returns the container built in this call. Its indices, 108 to 114, are the same ones
        ' that obterIndices_QuadroDespesasINTRA_Analiticas uses with an offset of 102.
        Return locQuadroDespesaOrc_Analiticas

    End Function

    ''' <summary>
    ''' Returns eight despesa rows whose keys are literal labels, with indices 115, 116, 117, 121,
    ''' 122, 124, 125 and 127. The numbers 118 to 120, 123 and 126 are not used here.
    ''' </summary>
    Public Function obterIndices_QuadroDespesaOrc_SemNivel() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_SemNivel

        subMontaContainerDespesaOrcSemNivel() 'Despesas sem nível

        ' Starts from the container that subMontaContainerDespesaOrcSemNivel has just created, so
        ' only these eight rows are present on return.
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 115
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DE CONTINGÊNCIA"
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 116
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DO RPPS"
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 117
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "DESPESAS (INTRA-ORÇAMENTÁRIAS) (IX)"
        ' The index jumps from 117 to 121. The debt rows come in two pairs, 121/122 for internal
        ' and 124/125 for external, each one number apart.
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 121
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Dívida Mobiliária Interna"
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 122
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Outras Dívidas Internas"
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 124
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Dívida Mobiliária Externa"
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 125
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Outras Dívidas Externas"
        ' The last row, 127, is keyed by its display text including the roman numeral. Any change
        ' to the label must be copied exactly wherever that text is matched.
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 127
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "SUPERÁVIT (XIII)"

        ' Returns the container held in the field. The next call to this method replaces the field
        ' with a new container.
        Return locQuadroDespesaOrc_SemNivel

    End Function

    ''' <summary>
    ''' Fills the Object-typed receitas field with six despesa codes: the same keys as
    ''' obterIndices_QuadroDespesaOrc_Analiticas, with each index 102 higher. For example, "3.1" is
    ''' at 108 there and at 210 here, and "4.4" is at 112 there and at 214 here.
    ''' </summary>
    Public Function obterIndices_QuadroDespesasINTRA_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesasINTRA_Analiticas '***É ERRADO MAS É SÓ UMA CADA CONFUSÃO***

        ' Builds a new container for the field, which is replaced again straight below with the
        ' same two-field schema. Rows never build up across calls.
        subMontaContainerReceitasIntra() 'Receitas analíticas

        'Receitas analíticas
        loc_QuadroReceitasINTRA_Analiticas = New clsContainer
        ' These member calls are late-bound, because the field is declared As Object. A wrong
        ' field name or method fails only when this line runs.
        loc_QuadroReceitasINTRA_Analiticas.AddField("indice", enuContainerDataType.conInteger)
        loc_QuadroReceitasINTRA_Analiticas.AddField("chave", enuContainerDataType.conString)
        ' Each Insert opens the row that the next two assignments fill. The six rows mirror the
        ' despesa analytic table in both key order and spacing.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 210
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "3.1"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 211
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "3.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 212
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "3.3"
        ' As in the despesa analytic table, one number is skipped: 213 is not used, so the 4.x
        ' rows start at 214.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 214
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "4.4"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 215
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "4.5"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 216
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "4.6"

        ' Returned as clsContainer from a field declared As Object. The value is the container
        ' created in this method, so the conversion matches at run time.
        Return loc_QuadroReceitasINTRA_Analiticas

    End Function

    ''' <summary>
    ''' Fills 47 rows whose codes begin with 7 or 8. Each row mirrors an analytic receita row: the
    ''' first digit changes from 1 to 7 or from 2 to 8, and the index goes up by 117. For example,
    ''' "1.1.1" at 24 becomes "7.1.1" at 141, and "2.5.9" at 81 becomes "8.5.9" at 198.
    ''' </summary>
    Public Function obterIndices_QuadroReceitasINTRA_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitasINTRA_Analiticas

        ' Creates a new container for this field, so rows from an earlier call are not carried
        ' into the result.
        subMontaContainerDespesasIntra()

        ' Group 7.1 covers 141 to 143. The next group starts at 145, because 28 becomes 145 under
        ' the +117 offset, and 144 matches the synthetic receita index 27.
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 141
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.1.1"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 142
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.1.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 143
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.1.3"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 145
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.2.1"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 146
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.2.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 147
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.2.3"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 149
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.3.1"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 150
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.3.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 151
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.3.3"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 152
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.3.4"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 153
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.3.5"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 154
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.3.6"
        locConteinerDespesasIntra.Insert()
        ' 7.3.9 at 155 keeps the same skip from 6 to 9 as "1.3.9" at 38 in the analytic receita
        ' table.
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 155
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.3.9"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 157
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.4.1"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 158
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.4.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 159
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.4.9"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 161
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.5.1"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 162
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.5.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 163
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.5.3"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 164
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.5.9"
        locConteinerDespesasIntra.Insert()
        ' "7.6.0" at 165 corresponds to "1.6.0" at 48. Index 166, which corresponds to synthetic
        ' 49, is not used here.
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 165
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.6.0"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 167
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.7.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 168
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.7.3"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 169
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.7.4"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 170
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.7.5"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 171
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.7.6"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 172
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.7.7"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 174
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.9.1"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 175
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.9.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 176
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.9.3"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 177
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.9.4"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 178
        locConteinerDespesasIntra.FieldByName("chave").AsString = "7.9.9"
        ' Codes beginning with 8 start at 181, which is 64 + 117. So 179 and 180 stay unused, just
        ' as 62 and 63 are synthetic in the receita table.
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 181
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.1.1"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 182
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.1.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 184
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.2.1"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 185
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.2.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 186
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.3.0"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 188
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.4.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 189
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.4.3"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 190
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.4.4"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 191
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.4.5"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 192
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.4.6"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 193
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.4.7"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 194
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.4.8"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 196
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.5.2"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 197
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.5.5"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 198
        locConteinerDespesasIntra.FieldByName("chave").AsString = "8.5.9"


        ' Returns the container filled by this call. Any change to the receita code list should be
        ' made in both tables, or the two lists will no longer correspond row for row.
        Return locConteinerDespesasIntra

    End Function

    ''' <summary>
    ''' Returns ten receita rows keyed by literal labels, with indices 82, 86, 87, 89, 90 and 92 to
    ''' 96. Together with the analytic and synthetic tables, these fill the indices 21 to 96 with no
    ''' gap and no repeat.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_SemNivel() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_SemNivel

        ' Required before any Insert here, because this field starts as Nothing. Without this
        ' call, the first Insert would throw a null reference.
        subMontaContainerReceitaOrcSemNivel() 'Receita orçamentária sem nível

        ' Index 82, keyed by the intra-budget heading text, sits right after the last analytic
        ' receita row, 81 ("2.5.9").
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 82
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "RECEITAS (INTRA-ORÇAMENTÁRIAS) (II)"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 86
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Mobiliária Interna"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 87
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Contratual Interna"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 89
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Mobiliária Externa"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 90
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Contratual Externa"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 92
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "DÉFICIT (VI)"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 93
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "TOTAL (VII) = (V + VI)"
        ' Indices 94 to 96 are label rows for prior-year balances. Their figures line up with the
        ' superávit and reopened-credit values that subCalculaSaldoExerciciosAnteriores returns
        ' through its ByRef arguments.
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 94
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "SALDOS DE EXERCÍCIOS ANTERIORES (UTILIZADOS PARA CRÉDITOS ADICIONAIS)"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 95
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Superávit Financeiro"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 96
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Reabertura de Créditos Adicionais"

        ' Returns the container assigned by subMontaContainerReceitaOrcSemNivel in this call,
        ' holding the ten label rows.
        Return locQuadroReceitaOrc_SemNivel

    End Function

    ''' <summary>
    ''' Returns a container with just the indice field and zero rows, because no Insert follows the
    ''' rebuild. Callers that loop over the result will not enter the loop.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaIntraSintetica() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaIntraSintetica

        ' Replaces the field with a new container each time, so repeated calls all return an empty
        ' table with the same one-field schema.
        subMontaContainerReceitasIntraSintetica() 'Receitas intra sintéticas

        ' Returns the field reference, which the next call to this method replaces with a new
        ' container.
        Return locQuadroReceitaIntraSintetica

    End Function

End Class
