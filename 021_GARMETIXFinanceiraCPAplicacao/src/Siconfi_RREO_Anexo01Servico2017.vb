' Builds fixed lookup tables that pair each row index of a budget report annex with an
' account-style code or a row caption, and passes one balance calculation through to a data-access
' object. Each public obterIndices_ function first calls its private subMonta routine, which puts
' a fresh clsContainer in a field and declares its columns. The function then appends hard-coded
' rows and returns that container. The receita lists together cover indices 21 to 99, the despesa
' lists cover 111 to 131, and the intra lists cover 144 to 221. Only
' subCalculaSaldoExerciciosAnteriores calls the DAO built in the constructor, so the getters need
' no earlier call and can run in any order.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary


''' <summary>
''' Each interface member is a short method here. Each container field holds whatever the last call
''' to its matching getter built, and nothing else in the class writes to it.
''' </summary>
Public Class Siconfi_RREO_Anexo01Servico2017
    Implements ISiconfi_RREO_Anexo01Servico

    ''' <summary>
    ''' Set once in the constructor and read only by subCalculaSaldoExerciciosAnteriores. None of
    ''' the index getters use it, so they work even if the DAO could not reach its database.
    ''' </summary>
    Private Property Anexo01DAO As Siconfi_RREO_Anexo01DAO

    ''' <summary>
    ''' Backing fields for the getters. Most have an initializer that creates an empty container,
    ''' but every getter replaces its field through a subMonta routine before filling it. None of
    ''' these initial instances is ever returned.
    ''' </summary>
    Private locQuadroReceitaOrcamentaria As New clsContainer
    Private locQuadroReceitaOrcamentariaSintetica As New clsContainer
    Private locQuadroDespesaOrc_Analiticas As New clsContainer
    Private locQuadroDespesaOrc_SemNivel As New clsContainer
    ''' <summary>
    ''' Unlike its neighbours, this field has no initializer. It stays Nothing until
    ''' obterIndices_QuadroReceitaOrc_SemNivel runs its builder, so any new code that reads the
    ''' field directly must call that getter first.
    ''' </summary>
    Private locQuadroReceitaOrc_SemNivel As clsContainer
    ''' <summary>
    ''' Declared as Object, so the AddField, Insert and FieldByName calls made on it are bound at
    ''' run time. Returning it from a function typed clsContainer relies on a run-time conversion
    ''' rather than a compile-time check.
    ''' </summary>
    Private loc_QuadroReceitasINTRA_Analiticas As Object = New clsContainer
    Private locConteinerDespesasIntra As New clsContainer

    ''' <summary>
    ''' Holds the intra synthetic receita table. Its getter creates it with a single indice column
    ''' and inserts no rows.
    ''' </summary>
    Private locQuadroReceitaIntraSintetica As New clsContainer

    ''' <summary>
    ''' Hands all five arguments unchanged to the Siconfi_RREO_Anexo01DAO constructor. The service
    ''' keeps none of them in its own fields, so these arguments affect only the forwarded saldo
    ''' calculation and never the index tables.
    ''' </summary>
    Public Sub New(parUFPrefeitura As String, parExercicio As Integer, parCdUgCriacao As String, parDatabaseMvto As VBLibrary.DAODatabase, parDatabaseMvtoODBC As VBLibrary.DAODatabase)
        Anexo01DAO = New Siconfi_RREO_Anexo01DAO(parUFPrefeitura, parExercicio, parCdUgCriacao, parDatabaseMvto, parDatabaseMvtoODBC)
    End Sub

    ''' <summary>
    ''' Every subMonta routine follows the same pattern: it points its field at a new container and
    ''' declares the columns. Rows left by an earlier call are therefore dropped, and a container
    ''' already returned to a caller is not changed by the next build. This one declares only
    ''' indice.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntraSintetica()
        locQuadroReceitaIntraSintetica = New clsContainer
        locQuadroReceitaIntraSintetica.AddField("indice", enuContainerDataType.dtLong)
    End Sub

    ''' <summary>
    ''' Declares six columns, but the getter below writes only indice and chave. The three currency
    ''' columns and imprimeZero are not assigned anywhere in this class.
    ''' </summary>
    Private Sub subMontaContainerReceitasAnaliticas()
        locQuadroReceitaOrcamentaria = New clsContainer
        locQuadroReceitaOrcamentaria.AddField("indice", enuContainerDataType.dtLong)
        locQuadroReceitaOrcamentaria.AddField("chave", enuContainerDataType.dtString)
        locQuadroReceitaOrcamentaria.AddField("vlPrevisaoAtualizada", enuContainerDataType.dtCurrency)
        locQuadroReceitaOrcamentaria.AddField("vlReceitaRealizadaNoBimestre", enuContainerDataType.dtCurrency)
        locQuadroReceitaOrcamentaria.AddField("vlReceitaRealizadaAteBimestre", enuContainerDataType.dtCurrency)
        locQuadroReceitaOrcamentaria.AddField("imprimeZero", enuContainerDataType.dtBoolean)
    End Sub

    ''' <summary>
    ''' LinhasTotalizacao is declared but never assigned in this class, so each synthetic row it
    ''' returns carries only its indice.
    ''' </summary>
    Private Sub subMontaContainerReceitasSinteticas()
        locQuadroReceitaOrcamentariaSintetica = New clsContainer
        locQuadroReceitaOrcamentariaSintetica.AddField("indice", enuContainerDataType.dtLong)
        locQuadroReceitaOrcamentariaSintetica.AddField("LinhasTotalizacao", enuContainerDataType.dtString)
    End Sub

    ''' <summary>
    ''' Declares indice and cdNaturezaNivel, the same two-column layout that
    ''' subMontaContainerDespesasIntra builds for the intra expense list.
    ''' </summary>
    Private Sub subMontaContainerDespesaAnalitica()
        locQuadroDespesaOrc_Analiticas = New clsContainer
        locQuadroDespesaOrc_Analiticas.AddField("indice", enuContainerDataType.dtLong)
        locQuadroDespesaOrc_Analiticas.AddField("cdNaturezaNivel", enuContainerDataType.dtString)
    End Sub

    ''' <summary>
    ''' Same two columns as the despesa sem-nível container. In both, chave holds a caption text
    ''' instead of a dotted code, because these rows have no code.
    ''' </summary>
    Private Sub subMontaContainerReceitaOrcSemNivel()
        locQuadroReceitaOrc_SemNivel = New clsContainer
        locQuadroReceitaOrc_SemNivel.AddField("indice", enuContainerDataType.dtLong)
        locQuadroReceitaOrc_SemNivel.AddField("chave", enuContainerDataType.dtString)
    End Sub

    ''' <summary>
    ''' Rebuilt on every call to obterIndices_QuadroDespesaOrc_SemNivel, like the other containers,
    ''' so rows never build up across calls.
    ''' </summary>
    Private Sub subMontaContainerDespesaOrcSemNivel()
        locQuadroDespesaOrc_SemNivel = New clsContainer
        locQuadroDespesaOrc_SemNivel.AddField("indice", enuContainerDataType.dtLong)
        locQuadroDespesaOrc_SemNivel.AddField("chave", enuContainerDataType.dtString)
    End Sub

    ''' <summary>
    ''' Returns a container that has only the indice column and zero rows. A caller looping over it
    ''' processes no entries, and calling it again gives another empty instance.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaIntraSintetica() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaIntraSintetica
        subMontaContainerReceitasIntraSintetica()
        Return locQuadroReceitaIntraSintetica
    End Function


    ''' <summary>
    ''' Declares the same indice and chave pair as the analytic receita container. This lets the
    ''' intra list be read with the same column names as its non-intra counterpart.
    ''' </summary>
    Private Sub subMontaContainerReceitasIntra()
        loc_QuadroReceitasINTRA_Analiticas = New clsContainer
        loc_QuadroReceitasINTRA_Analiticas.AddField("indice", enuContainerDataType.dtLong)
        loc_QuadroReceitasINTRA_Analiticas.AddField("chave", enuContainerDataType.dtString)

    End Sub

    ''' <summary>
    ''' Uses cdNaturezaNivel, not chave, for the key column. Code reading this list must ask for
    ''' that name.
    ''' </summary>
    Private Sub subMontaContainerDespesasIntra()
        locConteinerDespesasIntra = New clsContainer
        locConteinerDespesasIntra.AddField("indice", enuContainerDataType.dtLong)
        locConteinerDespesasIntra.AddField("cdNaturezaNivel", enuContainerDataType.dtString)
    End Sub

    ''' <summary>
    ''' Pure pass-through. All five ByRef Decimal arguments are passed on by reference, so whatever
    ''' the DAO writes into them reaches the caller directly. The service adds no validation of the
    ''' month range or the unit, and when the caller omits the optional end date, its declared
    ''' default is forwarded.
    ''' </summary>
    Public Sub subCalculaSaldoExerciciosAnteriores(pardtMesInicial As Short, pardtMesFinal As Short, parcdUnidadeGestora As Short, ByRef parVlSuperavitInicial As Decimal, ByRef parVlSuperavit As Decimal, ByRef parvlReabCredAdicionalRealizado As Decimal, ByRef parVlRecursosArrecRPPSInicial As Decimal, ByRef parVlRecursosArrecRPPSAtualizada As Decimal, Optional parDataFinal As Date = #12/30/1899#) Implements ISiconfi_RREO_Anexo01Servico.subCalculaSaldoExerciciosAnteriores
        Anexo01DAO.subCalculaSaldoExerciciosAnteriores(pardtMesInicial, pardtMesFinal, parcdUnidadeGestora, parVlSuperavitInicial, parVlSuperavit, parvlReabCredAdicionalRealizado, parVlRecursosArrecRPPSInicial, parVlRecursosArrecRPPSAtualizada, parDataFinal)
    End Sub

#Region "Receitas Analíticas"
    ''' <summary>
    ''' Rows are added in ascending indice order, each paired with a three-part code. Every gap in
    ''' the indices from 24 to 80 is filled by the synthetic list below. For example, 26 ("1.1.3")
    ''' is followed here by 28 ("1.2.1"), and 27 is returned by
    ''' obterIndices_QuadroReceitaOrc_Sinteticas.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Analiticas
        subMontaContainerReceitasAnaliticas()
        ' Each row is an Insert followed by the indice and chave assignments meant for it. New
        ' rows need the same three-statement shape, or values could land on the wrong row.
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 24
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.1.1"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 25
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.1.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 26
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.1.3"
        ' The middle part of the code changes here, from 1.1 to 1.2, and the index skips 27. Each
        ' group break in this list lines up with a skipped index that belongs to the synthetic
        ' list.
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
        ' The index steps by one from 37 to 38, while the code jumps from 1.3.6 to 1.3.9.
        ' Consecutive indices do not imply consecutive codes.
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
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 48
        ' Like "2.3.0" further down, this key ends in zero and stands alone between its
        ' neighbours. It takes 48, between 1.5.9 at 47 and 1.7.2 at 50.
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "1.6.0"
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
        locQuadroReceitaOrcamentaria.Insert()
        ' Codes starting with 2 begin at 64. The two synthetic indices 62 and 63 separate this row
        ' from the last 1.x row at 61.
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
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 79
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.5.2"
        locQuadroReceitaOrcamentaria.Insert()
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 80
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.5.5"
        locQuadroReceitaOrcamentaria.Insert()
        ' The index jumps from 80 to 83. Neither 81 nor 82 appears in any of the three receita
        ' lists in this class, so no key resolves to those indices.
        locQuadroReceitaOrcamentaria.FieldByName("indice").AsInteger = 83
        locQuadroReceitaOrcamentaria.FieldByName("chave").AsString = "2.5.9"

        ' Returns the field itself, not a copy. A later call to this getter puts a new container
        ' in the field and leaves this one untouched.
        Return locQuadroReceitaOrcamentaria
    End Function
#End Region
#Region "Receitas Sinteticas"
    ''' <summary>
    ''' Holds the indices that fall between the analytic rows: 21 to 23 before "1.1.1", then one or
    ''' two at each group break up to 78. After that come 85, 86, 87, 90 and 93, which sit among the
    ''' sem-nível rows 84 to 99.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_Sinteticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_Sinteticas

        subMontaContainerReceitasSinteticas()
        ' Only indice is set on each row, so a caller that needs the totalling lines must find
        ' them somewhere other than this container.
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 21
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 22
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 23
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
        locQuadroReceitaOrcamentariaSintetica.Insert()
        ' 62 and 63 form one of only three runs of consecutive synthetic indices. The other two
        ' are 21 to 23 and 85 to 87.
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 63
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 66
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 70
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 78
        locQuadroReceitaOrcamentariaSintetica.Insert()
        ' 85, 86 and 87 sit between sem-nível rows 84 and 88. 90 and 93 likewise fall between
        ' sem-nível pairs.
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 85
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 86
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 87
        locQuadroReceitaOrcamentariaSintetica.Insert()
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 90
        locQuadroReceitaOrcamentariaSintetica.Insert()
        ' 93 is the last synthetic index. Everything above it, up to 99, is in the sem-nível list.
        locQuadroReceitaOrcamentariaSintetica.FieldByName("indice").AsInteger = 93

        Return locQuadroReceitaOrcamentariaSintetica
    End Function
#End Region
    ''' <summary>
    ''' These rows have no account code, so each chave is a caption. Any code matching rows by chave
    ''' must compare the exact text, including accents, case and the roman numerals in parentheses.
    ''' </summary>
    Public Function obterIndices_QuadroReceitaOrc_SemNivel() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitaOrc_SemNivel
        subMontaContainerReceitaOrcSemNivel()
        'Receita INTRA
        locQuadroReceitaOrc_SemNivel.Insert()
        ' 84 starts the sem-nível run. The synthetic list owns 85 to 87 between this row and 88,
        ' and later owns 90 and 93.
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 84
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "RECEITAS (INTRA-ORÇAMENTÁRIAS) (II)"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 88
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Mobiliária Interna"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 89
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Contratual Interna"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 91
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Mobiliária Externa"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 92
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Contratual Externa"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 94
        ' From 94 to 99 every index is in this list, with no gaps and no interleaved synthetic
        ' rows.
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "DÉFICIT (VI)"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 95
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "TOTAL (VII) = (V + VI)"

        ' The blank lines only group the statements. The rows stay in strict ascending indice
        ' order: 95, 96, 97, 98, 99.
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 96
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "SALDOS DE EXERCÍCIOS ANTERIORES"
        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 97
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Recursos Arrecadados em Exercícios Anteriores - RPPS"

        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 98
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Superávit Financeiro Utilizado para Créditos Adicionais"

        locQuadroReceitaOrc_SemNivel.Insert()
        locQuadroReceitaOrc_SemNivel.FieldByName("indice").AsInteger = 99
        locQuadroReceitaOrc_SemNivel.FieldByName("chave").AsString = "Reabertura de Créditos Adicionais"

        ' Returns the container that the builder just assigned. Before the first call, this field
        ' holds Nothing rather than an empty container.
        Return locQuadroReceitaOrc_SemNivel
    End Function

#Region "Despesas Analíticas"
    ''' <summary>
    ''' Six expense rows keyed by two-part codes: three starting with 3 at 111 to 113, and three
    ''' starting with 4 at 115 to 117. The sem-nível expense list continues from 118.
    ''' </summary>
    Public Function obterIndices_QuadroDespesaOrc_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_Analiticas
        subMontaContainerDespesaAnalitica()
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 111
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "3.1"
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 112
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "3.2"
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 113
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "3.3"
        locQuadroDespesaOrc_Analiticas.Insert()
        ' The code jumps from 3.3 to 4.4 while the index skips 114. That index does not appear in
        ' either expense list of this class.
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 115
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "4.4"
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 116
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "4.5"
        locQuadroDespesaOrc_Analiticas.Insert()
        locQuadroDespesaOrc_Analiticas.FieldByName("indice").AsInteger = 117
        locQuadroDespesaOrc_Analiticas.FieldByName("chave").AsString = "4.6"
        ' Returns the container that was rebuilt at the top of this call. Repeated calls never add
        ' duplicate rows.
        Return locQuadroDespesaOrc_Analiticas
    End Function
#End Region

#Region "Despesas Sem Nível"
    ''' <summary>
    ''' Captioned expense rows from 118 to 131. Indices 120 to 122, 125, 128 and 130 are skipped and
    ''' appear in no list here.
    ''' </summary>
    Public Function obterIndices_QuadroDespesaOrc_SemNivel() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesaOrc_SemNivel
        subMontaContainerDespesaOrcSemNivel()
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 118
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DE CONTINGÊNCIA"
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 119
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "DESPESAS (INTRA-ORÇAMENTÁRIAS) (IX)"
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
        ' 129 and 131 are the last two captioned rows. 130 between them is skipped, so the expense
        ' lists end at 131 with a gap.
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 129
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "SUPERÁVIT (XIII)"
        locQuadroDespesaOrc_SemNivel.Insert()
        locQuadroDespesaOrc_SemNivel.FieldByName("indice").AsInteger = 131
        locQuadroDespesaOrc_SemNivel.FieldByName("chave").AsString = "RESERVA DO RPPS"
        Return locQuadroDespesaOrc_SemNivel
    End Function
#End Region

#Region "Receitas Intra Analíticas"
    ''' <summary>
    ''' Mirrors obterIndices_QuadroReceitaOrc_Analiticas row for row. Each key swaps a leading 1 for
    ''' 7, or a leading 2 for 8, and each indice is 120 higher. For example, "1.1.1" at 24 becomes
    ''' "7.1.1" at 144, and "2.5.9" at 83 becomes "8.5.9" at 203. Editing one list without the other
    ''' breaks this correspondence.
    ''' </summary>
    Public Function obterIndices_QuadroReceitasINTRA_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroReceitasINTRA_Analiticas
        subMontaContainerReceitasIntra()
        ' Built on the Object-typed field, so each Insert and FieldByName call here is resolved at
        ' run time.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 144
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.1.1"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 145
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.1.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 146
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.1.3"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 148
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.2.1"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 149
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.2.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 150
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.2.3"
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
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 160
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.4.1"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 161
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.4.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 162
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.4.9"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 164
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.5.1"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 165
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.5.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 166
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.5.3"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 167
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.5.9"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 168
        ' "7.6.0" at 168 matches "1.6.0" at 48, confirming the 120 offset inside the middle of the
        ' list.
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.6.0"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 170
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 171
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.3"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 172
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.4"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 173
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.5"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 174
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.6"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 175
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.7.7"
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
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.9.4"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 181
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "7.9.9"
        ' Codes starting with 8 begin at 184, which matches 64 plus 120. Indices 182 and 183 are
        ' skipped, just as 62 and 63 are skipped in the analytic list.
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 184
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.1.1"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 185
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.1.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 187
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.2.1"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 188
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.2.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 189
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.3.0"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 191
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 192
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.3"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 193
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.4"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 194
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.5"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 195
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.6"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 196
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.7"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 197
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.4.8"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 199
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.5.2"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 200
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.5.5"
        loc_QuadroReceitasINTRA_Analiticas.Insert()
        ' The jump from 200 to 203 repeats the 80 to 83 jump of the non-intra list, so 201 and 202
        ' appear in no list here.
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("indice").AsInteger = 203
        loc_QuadroReceitasINTRA_Analiticas.FieldByName("chave").AsString = "8.5.9"
        ' The Object field is converted to clsContainer on return, and that conversion is checked
        ' only at run time.
        Return loc_QuadroReceitasINTRA_Analiticas
    End Function
#End Region


    ''' <summary>
    ''' Uses the same six codes as obterIndices_QuadroDespesaOrc_Analiticas, written to
    ''' cdNaturezaNivel, with each indice 104 higher. For example, 3.1 at 111 there becomes 215
    ''' here, and 218 is skipped here just as 114 is skipped there.
    ''' </summary>
    Public Function obterIndices_QuadroDespesasINTRA_Analiticas() As clsContainer Implements ISiconfi_RREO_Anexo01Servico.obterIndices_QuadroDespesasINTRA_Analiticas
        subMontaContainerDespesasIntra()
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
        ' After 3.3 at 217 the code moves to 4.4 at 219, leaving 218 unused. This is the same
        ' break as 113 to 115 in the non-intra expense list.
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 219
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.4"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 220
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.5"
        locConteinerDespesasIntra.Insert()
        locConteinerDespesasIntra.FieldByName("indice").AsInteger = 221
        locConteinerDespesasIntra.FieldByName("cdNaturezaNivel").AsString = "4.6"
        ' Returns the freshly built expense container, which is the last of the intra tables.
        ' Nothing above 221 is produced by this class.
        Return locConteinerDespesasIntra
    End Function

End Class
