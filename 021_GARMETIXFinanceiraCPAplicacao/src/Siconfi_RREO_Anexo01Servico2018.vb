' Supplies a report service with fixed tables of report lines and one balance calculation that is
' passed through to a DAO. Each public obterIndices_ function first calls its own private subMonta
' builder. The builder replaces a class field with a new, empty SULibrary.clsContainer and
' declares its columns. The function then inserts hard-coded rows that pair an integer indice with
' a dotted code or a literal caption, and returns that field. The revenue tables interlock:
' analytic, synthetic and unleveled rows together cover every index from 21 to 100 except 97, and
' the intra tables reuse the same codes in other index ranges. Only
' subCalculaSaldoExerciciosAnteriores uses the DAO built in the constructor; every table function
' rebuilds its container, so they can be called in any order and repeatedly.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.CP.Dados

''' <summary>
''' Keeps one container field per table, and each field is overwritten by its builder on every call.
''' Every public method carries an Implements clause, so renaming or changing a signature here also
''' needs the matching change in ISiconfi_RREO_Anexo01Servico.
''' </summary>
Public Class Siconfi_RREO_Anexo01Servico2018
    Implements ISiconfi_RREO_Anexo01Servico


    ''' <summary>
    ''' Receives parUFPrefeitura, parExercicio, parCdUgCriacao and the two DAODatabase handles only
    ''' to pass them to the DAO; the service stores none of them itself and checks none of them.
    ''' </summary>
    Public Sub New(ByVal parUFPrefeitura As String,
                   ByVal parExercicio As Integer,
                   ByVal parCdUgCriacao As String,
                   ByVal parDatabaseMvto As VBLibrary.DAODatabase,
                   ByVal parDatabaseMvtoODBC As VBLibrary.DAODatabase)

        ' This is the only place the DAO is assigned, so subCalculaSaldoExerciciosAnteriores
        ' depends on this constructor having run. The table functions never touch the DAO and need
        ' no database.
        Anexo01DAO = New Siconfi_RREO_Anexo01DAO(parUFPrefeitura,
                                                 parExercicio,
                                                 parCdUgCriacao,
                                                 parDatabaseMvto,
                                                 parDatabaseMvtoODBC)
    End Sub

    ''' <summary>
    ''' Backing field for the DAO, written once by the constructor through the property below.
    ''' </summary>
    Private _Anexo01DAO As Siconfi_RREO_Anexo01DAO
    ''' <summary>
    ''' Private pass-through property with no logic in the getter or setter; it exists only as the
    ''' single access path to the DAO.
    ''' </summary>
    Private Property Anexo01DAO() As Siconfi_RREO_Anexo01DAO
        Get

            Return _Anexo01DAO

        End Get
        Set(value As Siconfi_RREO_Anexo01DAO)

            _Anexo01DAO = value

        End Set
    End Property

    ''' <summary>
    ''' The instance created at declaration is never filled, because
    ''' subMontaContainerReceitasAnaliticas assigns a new one before any row is inserted.
    ''' </summary>
    Private locQuadroReceitaOrcamentaria As New SULibrary.clsContainer
    ''' <summary>
    ''' Declares the six-column layout of the analytic revenue table. Rows inserted in this class
    ''' set only indice and chave; the three decimal columns and imprimeZero are declared but not
    ''' assigned here.
    ''' </summary>
    Private Sub subMontaContainerReceitasAnaliticas()


        ' A new instance, rather than reuse of the old one, means a second call starts from zero
        ' rows instead of adding a second copy of every line.
        locQuadroReceitaOrcamentaria = New SULibrary.clsContainer

        With locQuadroReceitaOrcamentaria

            ' Column names are plain strings that must match the names later passed to FieldByName
            ' exactly; the compiler cannot check that match.
            .AddField("indice", SULibrary.enuContainerDataType.dtInteger)
            .AddField("chave", SULibrary.enuContainerDataType.dtstring)
            .AddField("vlPrevisaoAtualizada", SULibrary.enuContainerDataType.dtDecimal)
            .AddField("vlReceitaRealizadaNoBimestre", SULibrary.enuContainerDataType.dtDecimal)
            .AddField("vlReceitaRealizadaAteBimestre", SULibrary.enuContainerDataType.dtDecimal)
            .AddField("imprimeZero", SULibrary.enuContainerDataType.dtBoolean)

        End With


    End Sub

    ''' <summary>
    ''' Like the analytic field, the instance created here is replaced before use.
    ''' </summary>
    Private locQuadroReceitaOrcamentariaSintetica As New SULibrary.clsContainer
    ''' <summary>
    ''' Layout of the synthetic revenue table: indice plus a LinhasTotalizacao string column that no
    ''' row inserted in this class fills.
    ''' </summary>
    Private Sub subMontaContainerReceitasSinteticas()

        ' A new container on each call stops rows from piling up across repeated calls.
        locQuadroReceitaOrcamentariaSintetica = New SULibrary.clsContainer

        With locQuadroReceitaOrcamentariaSintetica

            .AddField("indice", SULibrary.enuContainerDataType.dtInteger)
            .AddField("LinhasTotalizacao", SULibrary.enuContainerDataType.dtString)

        End With


    End Sub


    ''' <summary>
    ''' The instance created here is replaced by subMontaContainerDespesaAnalitica before any
    ''' insert.
    ''' </summary>
    Private locQuadroDespesaOrc_Analiticas As New SULibrary.clsContainer
    ''' <summary>
    ''' The analytic expense layout names its code column cdNaturezaNivel, not chave, so code that
    ''' reads both revenue and expense tables must use the right column name for each.
    ''' </summary>
    Private Sub subMontaContainerDespesaAnalitica()

        locQuadroDespesaOrc_Analiticas = New SULibrary.clsContainer

        With locQuadroDespesaOrc_Analiticas

            .AddField("indice", SULibrary.enuContainerDataType.dtInteger)
            .AddField("cdNaturezaNivel", SULibrary.enuContainerDataType.dtstring)

        End With

    End Sub

    ''' <summary>
    ''' Unlike its neighbours, this field has no initialiser, so it is Nothing until
    ''' obterIndices_QuadroReceitaOrc_SemNivel runs its builder.
    ''' </summary>
    Private locQuadroReceitaOrc_SemNivel As SULibrary.clsContainer
    ''' <summary>
    ''' Layout for revenue lines that have no classification level; here chave holds a caption
    ''' rather than a dotted code.
    ''' </summary>
    Private Sub subMontaContainerReceitaOrcSemNivel()

        locQuadroReceitaOrc_SemNivel = New SULibrary.clsContainer

        With locQuadroReceitaOrc_SemNivel

            .AddField("indice", SULibrary.enuContainerDataType.dtInteger)
            .AddField("chave", SULibrary.enuContainerDataType.dtstring)

        End With

    End Sub

    ''' <summary>
    ''' The instance created here is replaced before use.
    ''' </summary>
    Private locQuadroDespesaOrc_SemNivel As New SULibrary.clsContainer
    ''' <summary>
    ''' Layout for expense lines without a level: indice and chave, where chave again holds a
    ''' caption.
    ''' </summary>
    Private Sub subMontaContainerDespesaOrcSemNivel()

        locQuadroDespesaOrc_SemNivel = New SULibrary.clsContainer

        With locQuadroDespesaOrc_SemNivel

            .AddField("indice", SULibrary.enuContainerDataType.dtInteger)
            .AddField("chave", SULibrary.enuContainerDataType.dtstring)

        End With

    End Sub

    ''' <summary>
    ''' The instance created here is replaced by its builder on every call.
    ''' </summary>
    Private locQuadroReceitaIntraSintetica As New SULibrary.clsContainer
    ''' <summary>
    ''' A single-column layout for the intra synthetic revenue table; the only function that uses it
    ''' inserts no rows.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntraSintetica()

        locQuadroReceitaIntraSintetica = New SULibrary.clsContainer

        With locQuadroReceitaIntraSintetica

            .AddField("indice", SULibrary.enuContainerDataType.dtInteger)

        End With


    End Sub

    ''' <summary>
    ''' Typed Object rather than clsContainer, so the With block and the later Insert and
    ''' FieldByName calls on it are late-bound. That needs Option Strict Off, and such calls are
    ''' resolved only when they run.
    ''' </summary>
    Private loc_QuadroReceitasINTRA_Analiticas As Object = New SULibrary.clsContainer
    ''' <summary>
    ''' Layout for analytic intra revenue rows, declaring indice and chave.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntra()

        loc_QuadroReceitasINTRA_Analiticas = New SULibrary.clsContainer

        With loc_QuadroReceitasINTRA_Analiticas
            .AddField("indice", SULibrary.enuContainerDataType.dtInteger)
            .AddField("chave", SULibrary.enuContainerDataType.dtstring)
        End With

    End Sub

    ''' <summary>
    ''' The instance created here is replaced before any row is inserted.
    ''' </summary>
    Private locConteinerDespesasIntra As New SULibrary.clsContainer
    ''' <summary>
    ''' Layout for analytic intra expense rows, matching the plain analytic expense layout: indice
    ''' and cdNaturezaNivel.
    ''' </summary>
    Private Sub subMontaContainerDespesasIntra()

        locConteinerDespesasIntra = New SULibrary.clsContainer

        With locConteinerDespesasIntra

            .AddField("indice", SULibrary.enuContainerDataType.dtInteger)
            .AddField("cdNaturezaNivel", SULibrary.enuContainerDataType.dtstring)

        End With

    End Sub

    ''' <summary>
    ''' Computes nothing itself. It forwards every argument in the same order, including the
    ''' optional final date; when the caller omits that date, its declared default is passed on
    ''' unchanged. The month and unit arguments are Short, so a caller holding Integer values must
    ''' convert them before the call.
    ''' </summary>
    Public Sub subCalculaSaldoExerciciosAnteriores(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short,
                                                   ByVal parcdUnidadeGestora As Short, ByRef parVlSuperavitInicial As Decimal,
                                                   ByRef parVlSuperavit As Decimal, ByRef parvlReabCredAdicionalRealizado As Decimal,
                                                   ByRef parVlRecursosArrecRPPSInicial As Decimal, ByRef parVlRecursosArrecRPPSAtualizada As Decimal,
                                                   Optional ByVal parDataFinal As DateTime = #12/30/1899#) Implements ISiconfi_RREO_Anexo01Servico.subCalculaSaldoExerciciosAnteriores
        ' The DAO here is the one created in the constructor. Five of the arguments are Decimal
        ' and three are Short, so swapping two of the same type would still compile; the order
        ' must match the DAO signature position by position.
        Call Anexo01DAO.subCalculaSaldoExerciciosAnteriores(pardtMesInicial,
                                                            pardtMesFinal,
                                                            parcdUnidadeGestora,
                                                            parVlSuperavitInicial,
                                                            parVlSuperavit,
                                                            parvlReabCredAdicionalRealizado,
                                                            parVlRecursosArrecRPPSInicial,
                                                            parVlRecursosArrecRPPSAtualizada,
                                                            parDataFinal)

    End Sub

    ''' <summary>
    ''' Builds the analytic revenue table, inserting rows in ascending indice order, each pairing a
    ''' report line number with a code. Numbers skipped here are filled by the other revenue tables.
    ''' For example, 27 between 26 and 28 is a synthetic line, and 85 between 84 and 89 is an
    ''' unleveled line. A new row therefore needs a number that neither table already uses.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_Analiticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Analiticas
        ' Must run before the inserts; without it the rows would go into whatever container the
        ' field already holds.
        Call subMontaContainerReceitasAnaliticas()

        ' CORRENTES - (I) 
        locQuadroReceitaOrcamentaria.Insert()
        ' Each row is written as an Insert followed by its two field assignments; keep that order
        ' when adding or moving lines.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 24
        ' Codes are stored as strings exactly as typed, including trailing zero segments such as
        ' the one in 1.4.0.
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

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 31
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.2.4"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 33
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.1"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 34
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.2"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 35
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.3"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 36
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.4"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 37
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.5"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 38
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.6"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 39
        ' The code jumps from 1.3.6 to 1.3.9, yet the line numbers stay consecutive at 38 and 39;
        ' line numbers follow table position, not code values.
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.9"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 40
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.4.0"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 41
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.5.0"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 43
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.1"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 44
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.2"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 45
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.3"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 46
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.4"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 47
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.9"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 49
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.1"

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

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 56
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.8"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 58
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.1"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 59
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.2"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 60
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.3"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 61
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.9"


        ' CORRENTES - (II)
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
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.2.3"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 70
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.3.0"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 72
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.1"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 73
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.2"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 74
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.3"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 75
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.4"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 76
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.5"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 77
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.6"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 78
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.7"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 79
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.8"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 81
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.9.1"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 82
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.9.3"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 83
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.9.4"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 84
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.9.9"

        locQuadroReceitaOrcamentaria.Insert()
        ' From here the codes have seven segments instead of three. They still go in the same
        ' chave column as the short codes, so the column holds codes of both lengths.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 89
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.1.1.00.2.1"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 90
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.1.8.01.6.1"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 92
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.2.1.00.2.1"

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 93
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.2.8.01.6.1"


        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 98
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "9.9.9"

        ' Returns the container held in the field; a later call to this function puts a new
        ' container in the field.
        Return locQuadroReceitaOrcamentaria

    End Function

    Public Function obterIndices_QuadroReceitaOrc_Sinteticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Sinteticas

        ' Resetting the layout first keeps repeated calls from accumulating rows.
        Call subMontaContainerReceitasSinteticas()

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 21

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 22

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 23

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 27

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 32

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 42

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 48

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 57


        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 62

        ' 62 and 63 are two synthetic lines in a row, between analytic 61 and 64.
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 63

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 66

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 71

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 80


        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 86

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 87

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 88

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 91

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 94

        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 96

        Return locQuadroReceitaOrcamentariaSintetica

    End Function

    ''' <summary>
    ''' Builds revenue lines identified by a literal caption in chave instead of a code. Rows are
    ''' inserted out of numeric order, 99 and 100 before 85, so row position says nothing about line
    ''' number; readers must locate lines by indice.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_SemNivel() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_SemNivel

        ' This builder also gives the field its first instance, since the field has no
        ' initialiser.
        Call subMontaContainerReceitaOrcSemNivel()
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 99
        ' Captions keep their accents, parentheses and case exactly as typed; editing the text
        ' changes the chave value stored for that line.
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Superávit Financeiro Utilizado para Créditos Adicionais"

        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 100
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Reabertura de Créditos Adicionais"

        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 85
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "RECEITAS (INTRAORÇAMENTÁRIAS) (II)"

        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 95
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "DÉFICIT (VI)"

        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 96
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "TOTAL (VII) = (V + VI)"

        Return locQuadroReceitaOrc_SemNivel

    End Function

    Public Function obterIndices_QuadroDespesaOrc_Analiticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_Analiticas
        'DATA: 25/01/2019
        'Requisito(s) Atendido(s): 26094
        Call subMontaContainerDespesaAnalitica()

        ' CORRENTES - (III)
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 111
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "3.1"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 112
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "3.2"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 113
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "3.3"

        ' CAPITAL - (X) 
        locQuadroDespesaOrc_Analiticas.Insert()
        ' Numbering resumes at 115, one past the skipped 114, when the leading segment changes
        ' from 3 to 4.
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 115
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "4.4"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 116
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "4.5"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 117
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "4.6"

        ' Returns the field, which now holds six rows.
        Return locQuadroDespesaOrc_Analiticas

    End Function

    Public Function obterIndices_QuadroDespesaOrc_SemNivel() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_SemNivel
        'DATA: 25/01/2019
        'Requisito(s) Atendido(s): 26094

        Call subMontaContainerDespesaOrcSemNivel()

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 118
        ' As with revenue captions, the stored text is exactly what is typed, including upper case
        ' and accents.
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DE CONTINGÊNCIA"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 119
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "DESPESAS (INTRAORÇAMENTÁRIAS) (IX)"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 123
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Dívida Mobiliária Interna"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 124
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Outras Dívidas Internas"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 126
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Dívida Mobiliária Externa"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 127
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Outras Dívidas Externas"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 131
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DO RPPS"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 129
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "SUPERÁVIT (XIII)"

        ' Returns eight caption rows.
        Return locQuadroDespesaOrc_SemNivel

    End Function

    Public Function obterIndices_QuadroReceitasINTRA_Analiticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitasINTRA_Analiticas
        'DATA: 25/01/2019
        'Requisito(s) Atendido(s): 26094


        Call subMontaContainerReceitasIntra()

        ' All writes go through the Object-typed field, so every Insert and FieldByName call here
        ' is resolved at run time.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 144
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.1.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 145
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.1.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 146
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.1.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 148
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.2.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 149
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.2.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 150
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.2.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 151
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.2.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 153
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.3.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 154
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.3.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 155
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.3.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 156
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.3.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 157
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.3.5"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 158
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.3.6"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 159
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.3.9"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 160
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.4.0"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 161
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.5.0"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 163
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.6.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 164
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.6.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 165
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.6.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 166
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.6.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 167
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.6.9"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 169
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.7.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 170
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.7.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 171
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.7.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 172
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.7.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 173
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.7.5"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 174
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.7.6"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 175
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.7.7"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 176
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.7.8"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 178
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.9.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 179
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.9.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 180
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.9.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 181
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "7.9.9"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 184
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.1.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 185
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.1.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 187
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.2.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 188
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.2.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 189
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.2.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 190
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.3.0"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 192
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.4.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 193
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.4.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 194
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.4.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 195
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.4.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 196
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.4.5"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 197
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.4.6"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 198
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.4.7"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 199
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.4.8"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 201
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.9.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 202
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.9.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 203
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.9.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        ' The seven-segment codes and 9.9.9 of the analytic revenue table have no counterpart
        ' here; this table ends at 8.9.9.
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 204
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("cdNaturezaNivel").AsString = "8.9.9"

        ' The Object field is converted to clsContainer as it is returned; the builder has just
        ' assigned a clsContainer to it.
        Return loc_QuadroReceitasINTRA_Analiticas

    End Function

    Public Function obterIndices_QuadroDespesasINTRA_Analiticas() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesasINTRA_Analiticas
        'DATA: 25/01/2019
        'Requisito(s) Atendido(s): 26094


        Call subMontaContainerDespesasIntra()

        ' Unlike the intra revenue table, the codes here are not shifted, so only the line numbers
        ' tell intra rows from the plain expense rows.
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 215
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "3.1"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 216
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "3.2"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 217
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "3.3"

        locConteinerDespesasIntra.Insert()
        ' Numbering resumes at 219 when the leading segment changes to 4, leaving 218 unused.
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 219
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.4"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 220
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.5"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 221
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.6"

        ' Returns six rows.
        Return locConteinerDespesasIntra

    End Function

    ''' <summary>
    ''' Returns a newly built intra synthetic table that has an indice column and no rows, so
    ''' callers get an empty container on every call.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaIntraSintetica() As SULibrary.clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaIntraSintetica
        'DATA: 25/01/2019
        'Requisito(s) Atendido(s): 26094


        Call subMontaContainerReceitasIntraSintetica()

        ' Nothing is inserted between the builder call and this return.
        Return locQuadroReceitaIntraSintetica

    End Function

End Class
