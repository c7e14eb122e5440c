' Supplies fixed row maps for the revenue and expense tables of a report, plus one calculation
' passed through to a data-access object. Each public obterIndices function first calls its
' private subMonta builder. The builder replaces a class-level clsContainer with a fresh one that
' has the column schema. The function then inserts rows that pair a numeric indice with a dotted
' code, a text label or a comma-separated list of other indices, and returns that container.
' Indices tie the tables together: the synthetic list names rows of the other tables by index, and
' the intra tables reuse the main layout at fixed offsets.
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Dados
Imports VBLibrary

''' <summary>
''' Every public member implements a member of ISiconfi_RREO_Anexo01Servico, so renaming a method or
''' changing a signature here also means changing the interface. Callers that hold the interface see
''' only those members.
''' </summary>
Public Class Siconfi_RREO_Anexo01Servico2019 : Implements ISiconfi_RREO_Anexo01Servico

    ''' <summary>
    ''' Backing field for the DAO. It is assigned once, in the constructor. Only
    ''' subCalculaSaldoExerciciosAnteriores reads it; none of the table builders below use it.
    ''' </summary>
    Private _Anexo01DAO As Siconfi_RREO_Anexo01DAO
    ''' <summary>
    ''' Private wrapper over _Anexo01DAO with no logic of its own. The constructor writes through it
    ''' and the delegating method reads through it.
    ''' </summary>
    Private Property Anexo01DAO() As Siconfi_RREO_Anexo01DAO
        Get
            Return Me._Anexo01DAO
        End Get
        Set(ByVal value As Siconfi_RREO_Anexo01DAO)
            Me._Anexo01DAO = value
        End Set
    End Property

    ''' <summary>
    ''' All five arguments go straight to the DAO constructor in the same order, and none are
    ''' checked here. The service therefore carries whatever state, year and database handles the
    ''' DAO was built with for its whole lifetime.
    ''' </summary>
    Public Sub New(ByVal parUFPrefeitura As String, ByVal parExercicio As Integer, ByVal parCdUgCriacao As String, ByVal parDatabaseMvto As DAODatabase, ByVal parDatabaseMvtoODBC As DAODatabase)
        ' Building the DAO here means subCalculaSaldoExerciciosAnteriores never finds Anexo01DAO
        ' unset on an instance created through this constructor.
        Anexo01DAO = New Siconfi_RREO_Anexo01DAO(parUFPrefeitura, parExercicio, parCdUgCriacao, parDatabaseMvto, parDatabaseMvtoODBC)
    End Sub

    ''' <summary>
    ''' The method forwards every argument unchanged to the DAO method of the same name. The five
    ''' Decimal results are ByRef here and are passed on as written, so the values the DAO produces
    ''' land directly in the caller's variables. When the caller omits parDataFinal, the default
    ''' date is forwarded as is, and the DAO decides what that value means.
    ''' </summary>
    Public Sub subCalculaSaldoExerciciosAnteriores(ByVal pardtMesInicial As Int16, ByVal pardtMesFinal As Int16, ByVal parcdUnidadeGestora As Int16, ByRef parVlSuperavitInicial As Decimal, ByRef parVlSuperavit As Decimal, ByRef parvlReabCredAdicionalRealizado As Decimal, ByRef parVlRecursosArrecRPPSInicial As Decimal, ByRef parVlRecursosArrecRPPSAtualizada As Decimal, Optional ByVal parDataFinal As Date = #12/30/1899#) Implements ISiconfi_RREO_Anexo01Servico.subCalculaSaldoExerciciosAnteriores
        Anexo01DAO.subCalculaSaldoExerciciosAnteriores(pardtMesInicial, pardtMesFinal, parcdUnidadeGestora, parVlSuperavitInicial, parVlSuperavit, parvlReabCredAdicionalRealizado, parVlRecursosArrecRPPSInicial, parVlRecursosArrecRPPSAtualizada, parDataFinal)
    End Sub
#Region "QUADROS DO ANEXO 1"

    ''' <summary>
    ''' Declared As New, so an empty container exists from construction. The first call to
    ''' obterIndices_QuadroReceitaOrc_Analiticas discards that container and replaces it.
    ''' </summary>
    Dim locQuadroReceitaOrcamentaria As New clsContainer

    ''' <summary>
    ''' Defines six columns. Only indice, chave and imprimeZero are filled by the function below.
    ''' The three currency columns exist in the schema but get no values in this file.
    ''' </summary>
    Private Sub subMontaContainerReceitasAnaliticas()
        ' A new container is created on every call instead of clearing the old one. A container
        ' that an earlier call returned is therefore not changed by later calls.
        locQuadroReceitaOrcamentaria = New clsContainer
        locQuadroReceitaOrcamentaria.AddField("indice", enuContainerDataType.Int64)
        locQuadroReceitaOrcamentaria.AddField("chave", enuContainerDataType.String)
        locQuadroReceitaOrcamentaria.AddField("vlPrevisaoAtualizada", enuContainerDataType.Currency)
        locQuadroReceitaOrcamentaria.AddField("vlReceitaRealizadaNoBimestre", enuContainerDataType.Currency)
        locQuadroReceitaOrcamentaria.AddField("vlReceitaRealizadaAteBimestre", enuContainerDataType.Currency)
        locQuadroReceitaOrcamentaria.AddField("imprimeZero", enuContainerDataType.Boolean)
    End Sub

    ''' <summary>
    ''' Builds the analytic revenue map: each row links a display index to a dotted revenue code in
    ''' chave. The index runs 24 to 98 with gaps at 27, 32, 48, 57, 62, 71, 85, 86 and 94 to 97.
    ''' Most of those missing numbers are rows defined as totals in
    ''' obterIndices_QuadroReceitaOrc_Sinteticas or as labelled rows in
    ''' obterIndices_QuadroReceitaOrc_SemNivel.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Analiticas
        subMontaContainerReceitasAnaliticas()

        ' Each block follows the same pattern: Insert starts a row, and the three assignments
        ' after it fill that row. Moving an assignment above its Insert would write it to the
        ' previous row instead.
        locQuadroReceitaOrcamentaria.Insert()
        ' indice is declared Int64 in the schema but is written through AsInteger. All values in
        ' this file are small enough for either type.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 24
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.1.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 25
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.1.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 26
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.1.3"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 28
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.2.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 29
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.2.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 30
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.2.3"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 31
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.2.4"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Keys under 1.3 run 1.3.1 to 1.3.6 and then jump to 1.3.9, while the indices stay
        ' contiguous at 33 to 39. An index therefore cannot be derived from the last digit of its
        ' key.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 33
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 34
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 35
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.3"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 36
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.4"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 37
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.5"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 38
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.6"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 39
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.3.9"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Indices 40 and 41 (keys 1.4.0 and 1.5.0) have no child rows. Synthetic row 22 lists them
        ' directly beside the totals 23, 27, 32 and so on.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 40
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.4.0"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 41
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.5.0"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Index 42 carries key 1.6.0 here and also appears in the synthetic table as the total of
        ' 43 to 47. The same number is used by both tables.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 42
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.0"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 43
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 44
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 45
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.3"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 46
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.4"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 47
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.9"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 49
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 50
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 51
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.3"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 52
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.4"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 53
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.5"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 54
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.6"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 55
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.7"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 56
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.7.8"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Keys 1.9.1 to 1.9.9 sit at indices 58 to 61. Synthetic row 57 names exactly these four
        ' indices.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 58
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 59
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 60
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.3"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 61
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.9.9"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Index 63 (key 2.1.0) also has a synthetic entry listing 64 and 65. Indices 66 (2.2.0)
        ' and 80 (2.9.0) below follow the same double listing.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 63
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.0"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 64
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 65
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 66
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.2.0"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 67
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.2.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 68
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.2.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 69
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.2.3"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Index 70 (key 2.3.0) has no synthetic entry of its own. Synthetic row 62 lists it
        ' directly beside 63, 66, 71 and 80.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 70
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.3.0"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Keys 2.4.1 to 2.4.8 fill indices 72 to 79, the eight children that synthetic row 71
        ' lists. Index 71 itself has no key row in this table.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 72
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 73
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 74
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.3"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 75
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.4"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 76
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.5"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 77
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.6"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 78
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.7"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 79
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.4.8"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 80
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.9.0"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 81
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.9.1"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Keys under 2.9 skip 2.9.2, so the four children of synthetic row 80 are 81 (2.9.1), 82
        ' (2.9.3), 83 (2.9.4) and 84 (2.9.9).
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 82
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.9.3"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 83
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.9.4"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 84
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.9.9"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True


        ' From here the keys get longer and the indices jump from 84 to 87. Index 85 is a labelled
        ' row in obterIndices_QuadroReceitaOrc_SemNivel, and 86 exists only as a synthetic total.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 87
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.1.0"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        ' Indices 87, 88 and 91 each also have a synthetic entry. 87 lists 88 and 91, 88 lists 89
        ' and 90, and 91 lists 92 and 93, so 89, 90, 92 and 93 are the leaves of that branch.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 88
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.1.1.00"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 89
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.1.1.00.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 90
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.1.8.01.6"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 91
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.2.1.00"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 92
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.2.1.00.2"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True

        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 93
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.1.2.8.01.6"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = True


        ' Row 98 is the only row in this table with imprimeZero set to False. Every other row gets
        ' True.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 98
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "9.9.9"
        locQuadroReceitaOrcamentaria.FieldByName("imprimeZero").AsBoolean = False

        ' The returned reference is the same object the class field holds until the next call
        ' replaces it.
        Return locQuadroReceitaOrcamentaria
    End Function

#Region " RECEITAS SINTETICAS "
    ''' <summary>
    ''' Holds the synthetic rows. Like the analytic field, its initial As New container is replaced
    ''' on the first call.
    ''' </summary>
    Dim locQuadroReceitaOrcamentariaSintetica As New clsContainer

    ''' <summary>
    ''' Only two columns: the row index and LinhasTotalizacao. LinhasTotalizacao holds a
    ''' comma-separated list of indices with no spaces, such as "24,25,26".
    ''' </summary>
    Private Sub subMontaContainerReceitasSinteticas()
        locQuadroReceitaOrcamentariaSintetica = New clsContainer
        locQuadroReceitaOrcamentariaSintetica.AddField("indice", enuContainerDataType.Int64)
        locQuadroReceitaOrcamentariaSintetica.AddField("LinhasTotalizacao", enuContainerDataType.String)
    End Sub

    ''' <summary>
    ''' Helper that appends one synthetic row. parIndice is Int32 while the column is Int64, and
    ''' every value passed in this file fits both types.
    ''' </summary>
    Private Sub SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(ByVal parIndice As Int32, ByVal parLinhasTotalizacao As String)
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = parIndice
        locQuadroReceitaOrcamentariaSintetica.FieldByName("LinhasTotalizacao").AsString = parLinhasTotalizacao
    End Sub


    ''' <summary>
    ''' Builds the synthetic map: each row names other indices by number in LinhasTotalizacao. The
    ''' lists nest across levels and across tables. Resolving 21 reaches 22 and 62; 22 reaches 23;
    ''' 23 reaches the analytic rows 24, 25 and 26 with keys 1.1.1 to 1.1.3. Parents are inserted
    ''' before the children they list.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_Sinteticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Sinteticas
        subMontaContainerReceitasSinteticas()

        ' Row 21 is the top of the first revenue block. Its list holds only 22 and 62, which are
        ' themselves synthetic rows.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(21, "22,62")

        ' The list of 22 mixes synthetic rows (23, 27, 32, 42, 48, 57) with the analytic rows 40
        ' and 41. So this list does not name only totals.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(22, "23,27,32,40,41,42,48,57")

        'Impostos Taxas e Contribuicoes de melhoria
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(23, "24,25,26")

        'Contribuicoes
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(27, "28,29,30,31")

        ' Indices 33 to 39 here correspond to analytic keys 1.3.1 to 1.3.6 and 1.3.9.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(32, "33,34,35,36,37,38,39")

        ' Row 42 is also an analytic row with key 1.6.0, so that index appears in both tables.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(42, "43,44,45,46,47")

        'transferencia da uniao e de Instituicoes Publicas
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(48, "49,50,51,52,53,54,55,56")

        'demais receita correntes
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(57, "58,59,60,61")

        ' Row 62 lists the synthetic rows 63, 66, 71 and 80 and the analytic row 70. It is the
        ' second branch under 21.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(62, "63,66,70,71,80")

        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(63, "64,65")

        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(66, "67,68,69")

        ' Row 71 has no analytic row. Its eight children, 72 to 79, carry the keys 2.4.1 to 2.4.8.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(71, "72,73,74,75,76,77,78,79")

        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(80, "81,82,83,84")


        ' Row 86 combines 21 with 85. Index 85 is defined only in
        ' obterIndices_QuadroReceitaOrc_SemNivel, so resolving this list needs that table as well.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(86, "21,85")

        ' Rows 87, 88 and 91 form a three-level branch. 87 splits into 88 and 91, and each of
        ' those splits into two analytic leaves (89 and 90, 92 and 93).
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(87, "88,91")

        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(88, "89,90")

        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(91, "92,93")

        ' Row 94 adds the branch under 86 to the branch under 87. Fully expanded, it reaches every
        ' synthetic row above it in this function.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(94, "86,87")

        ' Row 96 lists only 94. The SemNivel table also defines index 96 with a text label, and
        ' index 95 from that table is not named in this list.
        SubInserirLinhaRREOAnexo01_ReceitaOrc_Sinteticas(96, "94")

        Return locQuadroReceitaOrcamentariaSintetica
    End Function
#End Region

#Region " DESPESAS ORCAMENTÁRIAS ANALITICA "

    ''' <summary>
    ''' Holds the analytic expense map. Its As New container is discarded on the first call to the
    ''' function below.
    ''' </summary>
    Dim locQuadroDespesaOrc_Analiticas As New clsContainer

    ''' <summary>
    ''' This schema uses cdNaturezaNivel instead of chave and has no currency or flag columns.
    ''' </summary>
    Private Sub subMontaContainerDespesaAnalitica()
        locQuadroDespesaOrc_Analiticas = New clsContainer
        locQuadroDespesaOrc_Analiticas.AddField("indice", enuContainerDataType.Int64)
        locQuadroDespesaOrc_Analiticas.AddField("cdNaturezaNivel", enuContainerDataType.String)
    End Sub

    ''' <summary>
    ''' Maps six expense indices to two-level codes: 110 to 112 for 3.1 to 3.3, and 114 to 116 for
    ''' 4.4 to 4.6. Index 113, between the two groups, has no row here.
    ''' </summary>
    Public Function obterIndices_QuadroDespesaOrc_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_Analiticas
        subMontaContainerDespesaAnalitica()
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 110
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "3.1"


        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 111
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "3.2"


        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 112
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "3.3"

        ' The index jumps from 112 to 114 at the switch from codes starting with 3 to codes
        ' starting with 4.
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 114
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "4.4"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 115
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "4.5"

        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 116
        locQuadroDespesaOrc_Analiticas.FieldByName("cdNaturezaNivel").AsString = "4.6"
        Return locQuadroDespesaOrc_Analiticas
    End Function

    ''' <summary>
    ''' Holds the expense rows that are keyed by label text instead of by a code.
    ''' </summary>
    Dim locQuadroDespesaOrc_SemNivel As New clsContainer

    ''' <summary>
    ''' Same two-column layout as the revenue intra table. Here chave carries descriptive text such
    ''' as RESERVA DE CONTINGÊNCIA, not a dotted code.
    ''' </summary>
    Private Sub subMontaContainerDespesaOrcSemNivel()
        locQuadroDespesaOrc_SemNivel = New clsContainer
        locQuadroDespesaOrc_SemNivel.AddField("indice", enuContainerDataType.Int64)
        locQuadroDespesaOrc_SemNivel.AddField("chave", enuContainerDataType.String)
    End Sub

    ''' <summary>
    ''' Builds eight rows whose keys are upper- and mixed-case Portuguese labels with accents. Any
    ''' change to spelling, case or accents changes the string every caller receives for that index.
    ''' </summary>
    Public Function obterIndices_QuadroDespesaOrc_SemNivel() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_SemNivel
        subMontaContainerDespesaOrcSemNivel()

        ' Indices 117 and 118 directly follow the last analytic expense index, 116.
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 117
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DE CONTINGÊNCIA"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 118
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "DESPESAS (INTRAORÇAMENTÁRIAS) (IX)"

        'INDICES COM DIVIDA PUBLICA
        locQuadroDespesaOrc_SemNivel.Insert()
        ' Indices 122, 123, 125 and 126 skip 124. Index 124 and 119 to 121 have no row in this
        ' file.
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 122
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Dívida Mobiliária Interna"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 123
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Outras Dívidas Internas"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 125
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Dívida Mobiliária Externa"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 126
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "Outras Dívidas Externas"

        ' Row 130 is inserted before row 128, so this table is not built in numeric order.
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 130
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DO RPPS"

        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 128
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "SUPERÁVIT (XIII)"

        Return locQuadroDespesaOrc_SemNivel
    End Function

#End Region

#Region " RECEITAS INTRAORCAMENTÁRIAS "

    ''' <summary>
    ''' This field is typed Object, unlike the others. AddField, Insert and FieldByName on it are
    ''' therefore resolved late at run time, and a misspelled member name fails only when the line
    ''' runs, not at compile time.
    ''' </summary>
    Dim loc_QuadroReceitasINTRA_Analiticas As Object = New clsContainer

    ''' <summary>
    ''' Assigns a fresh clsContainer into the Object-typed field and adds the index and key columns.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntra()
        loc_QuadroReceitasINTRA_Analiticas = New clsContainer
        loc_QuadroReceitasINTRA_Analiticas.AddField("indice", enuContainerDataType.Int64)
        loc_QuadroReceitasINTRA_Analiticas.AddField("chave", enuContainerDataType.String)
    End Sub

    ''' <summary>
    ''' Builds the intra revenue map. It mirrors the main analytic revenue table with the first key
    ''' digit 1 replaced by 7 and 2 by 8, and with each index 119 higher. For example, 1.1.1 at 24
    ''' becomes 7.1.1 at 143, and 2.9.9 at 84 becomes 8.9.9 at 203.
    ''' </summary>
    Public Function obterIndices_QuadroReceitasINTRA_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitasINTRA_Analiticas

        subMontaContainerReceitasIntra()
        ' Row 143 with key 7.1.1 matches main row 24 with key 1.1.1, and 24 plus 119 gives 143.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 143
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.1.1"


        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 144
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.1.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 145
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.1.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 147
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.2.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 148
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.2.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 149
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.2.3"


        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 150
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.2.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 152
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.3.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 153
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.3.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 154
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.3.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 155
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.3.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 156
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.3.5"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 157
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.3.6"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 158
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.3.9"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 159
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.4.0"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 160
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.5.0"

        ' Unlike the main table, which has 1.6.0 at 42, there is no 7.6.0 row at 161. Index 161
        ' appears only in obterIndices_QuadroReceitaIntraSintetica.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 162
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.6.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 163
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.6.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 164
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.6.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 165
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.6.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 166
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.6.9"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 168
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 169
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 170
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 171
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 172
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.5"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 173
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.6"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 174
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.7"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 175
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.8"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 177
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.9.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 178
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.9.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 179
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.9.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 180
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.9.9"

        ' Index 182, which would match main row 63 (2.1.0), is skipped here. It is listed in the
        ' intra synthetic table instead.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 183
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.1.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 184
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.1.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 186
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.2.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 187
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.2.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 188
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.2.3"

        ' Index 189 (8.3.0) matches main row 70 (2.3.0). It also appears in the intra synthetic
        ' table.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 189
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.3.0"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 191
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 192
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.2"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 193
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 194
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 195
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.5"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 196
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.6"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 197
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.7"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 198
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.8"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 200
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.9.1"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 201
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.9.3"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 202
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.9.4"

        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 203
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.9.9"

        ' The Object field is converted to clsContainer on return. The conversion is checked at
        ' run time rather than compile time because the field is untyped.
        Return loc_QuadroReceitasINTRA_Analiticas
    End Function

#End Region
#Region " DESPESAS INTRAORCAMENTÁRIAS "

    ''' <summary>
    ''' Holds the intra expense map. It is replaced on each call to the function below.
    ''' </summary>
    Dim locConteinerDespesasIntra As New clsContainer

    Private Sub subMontaContainerDespesasIntra()
        locConteinerDespesasIntra = New clsContainer
        locConteinerDespesasIntra.AddField("indice", enuContainerDataType.Int64)
        locConteinerDespesasIntra.AddField("cdNaturezaNivel", enuContainerDataType.String)
    End Sub

    ''' <summary>
    ''' Mirrors the analytic expense table with each index raised by 104. Rows 214 to 216 and 218 to
    ''' 220 carry the same codes 3.1 to 3.3 and 4.4 to 4.6, and 217 is skipped just as 113 is.
    ''' </summary>
    Public Function obterIndices_QuadroDespesasINTRA_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesasINTRA_Analiticas

        subMontaContainerDespesasIntra()

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 214
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "3.1"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 215
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "3.2"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 216
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "3.3"

        ' The jump from 216 to 218 matches the jump from 112 to 114 in the main expense table.
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 218
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.4"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 219
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.5"

        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 220
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.6"

        Return locConteinerDespesasIntra
    End Function

#End Region

    ''' <summary>
    ''' Declared without New, so this field stays Nothing until
    ''' obterIndices_QuadroReceitaOrc_SemNivel runs its builder.
    ''' </summary>
    Dim locQuadroReceitaOrcamentariaSemNivel As clsContainer

    ''' <summary>
    ''' Same six columns as the analytic revenue schema. Again only indice, chave and imprimeZero
    ''' receive values.
    ''' </summary>
    Private Sub subMontaContainerReceitaOrcSemNivel()
        locQuadroReceitaOrcamentariaSemNivel = New clsContainer
        locQuadroReceitaOrcamentariaSemNivel.AddField("indice", enuContainerDataType.Int64)
        locQuadroReceitaOrcamentariaSemNivel.AddField("chave", enuContainerDataType.String)
        locQuadroReceitaOrcamentariaSemNivel.AddField("vlPrevisaoAtualizada", enuContainerDataType.Currency)
        locQuadroReceitaOrcamentariaSemNivel.AddField("vlReceitaRealizadaNoBimestre", enuContainerDataType.Currency)
        locQuadroReceitaOrcamentariaSemNivel.AddField("vlReceitaRealizadaAteBimestre", enuContainerDataType.Currency)
        locQuadroReceitaOrcamentariaSemNivel.AddField("imprimeZero", enuContainerDataType.Boolean)
    End Sub

    ''' <summary>
    ''' Fills four revenue indices that the analytic table leaves empty (99, 85, 95 and 96), each
    ''' with a text label instead of a code. Rows 99 and 95 get imprimeZero False; rows 85 and 96
    ''' get True.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_SemNivel() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_SemNivel
        subMontaContainerReceitaOrcSemNivel()

        ' Row 99 is inserted first, before 85, so this table is not in numeric order either.
        locQuadroReceitaOrcamentariaSemNivel.Insert()
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("indice").AsInteger = 99
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("chave").AsString = "Superávit Financeiro Utilizado para Créditos Adicionais"
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("imprimeZero").AsBoolean = False

        ' Index 85 is the second index named by synthetic row 86, next to 21.
        locQuadroReceitaOrcamentariaSemNivel.Insert()
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("indice").AsInteger = 85
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("chave").AsString = "RECEITAS (INTRAORÇAMENTÁRIAS) (II)"
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("imprimeZero").AsBoolean = True

        ' Row 95 is not named in any synthetic list in this file, including the list for 96.
        locQuadroReceitaOrcamentariaSemNivel.Insert()
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("indice").AsInteger = 95
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("chave").AsString = "DÉFICIT (VI)"
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("imprimeZero").AsBoolean = False

        ' Index 96 also has a synthetic entry listing only 94, so this index is defined in two
        ' tables.
        locQuadroReceitaOrcamentariaSemNivel.Insert()
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("indice").AsInteger = 96
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("chave").AsString = "TOTAL COM DÉFICIT (VII) = (V + VI)"
        locQuadroReceitaOrcamentariaSemNivel.FieldByName("imprimeZero").AsBoolean = True
        Return locQuadroReceitaOrcamentariaSemNivel
    End Function
#End Region

    ''' <summary>
    ''' Holds the intra synthetic indices. It is Nothing until the builder below runs.
    ''' </summary>
    Dim locQuadroReceitaIntraSintetica As clsContainer

    ''' <summary>
    ''' One column only. Unlike the main synthetic table, these rows store no list of child indices.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntraSintetica()
        locQuadroReceitaIntraSintetica = New clsContainer
        locQuadroReceitaIntraSintetica.AddField("indice", enuContainerDataType.Int64)
    End Sub

    ''' <summary>
    ''' Returns sixteen indices, each 119 above an index of the main revenue tables. That main index
    ''' is either a synthetic total or a row that synthetic 22 or 62 lists directly. Examples: 140
    ''' matches 21, 161 matches 42, and 199 matches 80.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaIntraSintetica() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaIntraSintetica
        subMontaContainerReceitasIntraSintetica()

        ' Indices 140, 141 and 142 match main rows 21, 22 and 23: the top total, its first branch
        ' and that branch's first subtotal.
        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 140

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 141

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 142

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 146

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 151

        locQuadroReceitaIntraSintetica.Insert()
        ' Indices 159 and 160 also appear in the intra analytic table with keys 7.4.0 and 7.5.0,
        ' just as 40 and 41 do in the main tables.
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 159

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 160

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 161

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 167

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 176

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 181

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 182

        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 185

        ' Index 189 is also the intra analytic row 8.3.0. It is followed by 190, which matches
        ' main synthetic row 71.
        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 189
        locQuadroReceitaIntraSintetica.Insert()
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 190

        locQuadroReceitaIntraSintetica.Insert()
        ' Index 199 matches main row 80, the last synthetic total before the second-level rows
        ' from 85 upward. None of those higher rows have an intra counterpart here.
        locQuadroReceitaIntraSintetica.FieldByName("indice").AsInteger = 199

        Return locQuadroReceitaIntraSintetica
    End Function

End Class
