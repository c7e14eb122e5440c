' Reads and seeds the COMPLEMENTO_FONTE table of source complements, where each row holds a code,
' a description, a validity window and a TIPO number. InicializarTabela empties the table and
' rebuilds it from three in-code lists, one per starting year; some entries depend on
' ParametrosSistema.UFPrefeitura. The read methods build SQL text and hand it to supEnumeraSQL,
' which returns ComplementoFonte objects. The list queries pick rows by TIPO and keep only rows
' whose window contains 1 January of ParametrosSistema.Exercicio. The class has no fields, so each
' call depends only on the DAODatabase passed in.
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Public Class ComplementoFonteDAO
    Implements IComplementoFonteDAO

    ''' <summary>
    ''' <para>
    ''' Destruir o objeto da classe.
    ''' </para>
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' With no fields or handles to release, Dispose only suppresses finalization.
        System.GC.SuppressFinalize(Me)
    End Sub


    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As ComplementoFonte Implements IComplementoFonteDAO.Obter
        Dim sql As String

        sql = "SELECT *"
        sql = sql & "  FROM COMPLEMENTO_FONTE"
        ' The ID filter alone selects the row, with no validity-window check; FirstOrDefault
        ' yields Nothing when no row matches.
        sql = sql & " WHERE ID = " & parID

        Return supEnumeraSQL(Of ComplementoFonte)(sql, 512, parDataBasePPA).FirstOrDefault()
    End Function

    Public Function ObterPorCodigo(parcdComplemento As Integer, parExercicio As Short, parDataBasePPA As DAODatabase) As ComplementoFonte Implements IComplementoFonteDAO.ObterPorCodigo
        Dim sql As String

        sql = "SELECT *"
        sql = sql & "  FROM COMPLEMENTO_FONTE"
        sql = sql & String.Format(" WHERE CD_COMPLEMENTO = {0}", parcdComplemento)
        ' Codes repeat across years, since 1111 is seeded as Id 1 for 2020–2021 and as Id 13 from
        ' 2022. The date restriction picks the row valid in parExercicio: 2021 gives Id 1 and 2022
        ' gives Id 13.
        sql = sql & ObterSQLRestricaoData(parExercicio)

        ' No ORDER BY is added, so if two rows were valid for the same year, FirstOrDefault takes
        ' whichever the database returns first.
        Return supEnumeraSQL(Of ComplementoFonte)(sql, 512, parDataBasePPA).FirstOrDefault()
    End Function

    Public Function ObterTodosComplementosDespesa(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonte) Implements IComplementoFonteDAO.ObterTodosComplementosDespesa
        ' ToList enumerates the results before returning, so the caller gets a filled collection
        ' rather than a pending query.
        Return supEnumeraSQL(Of ComplementoFonte)(ObterSQLComplementosDespesa(), 512, parDataBasePPA).ToList()
    End Function

    Public Function ObterTodosComplementosReceita(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonte) Implements IComplementoFonteDAO.ObterTodosComplementosReceita
        ' The receita list also accepts TIPO 2, so code 9999 (MG only) appears here but not in the
        ' despesa list.
        Return supEnumeraSQL(Of ComplementoFonte)(ObterSQLComplementosReceita(), 512, parDataBasePPA).ToList()
    End Function

    Public Function ObterTodosComplementosMSC(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonte) Implements IComplementoFonteDAO.ObterTodosComplementosMSC
        ' MSC is the only list that accepts TIPO 1, which the 2022 MDE, ASPS and FUNDEB codes
        ' carry, as do the benefit codes outside RS.
        Return supEnumeraSQL(Of ComplementoFonte)(ObterSQLComplementosMSC(), 512, parDataBasePPA).ToList()
    End Function

    Public Function ObterTodosComplementosEmendaParlamentar(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonte) Implements IComplementoFonteDAO.ObterTodosComplementosEmendaParlamentar
        ' Only TIPO 4 rows are returned, such as codes 3110 and 3120 from 2020, and the 2022
        ' benefit codes when UFPrefeitura is "RS".
        Return supEnumeraSQL(Of ComplementoFonte)(ObterSQLComplementosEmendaParlamentar(), 512, parDataBasePPA).ToList()
    End Function

    ''' <summary>
    ''' Inserts one ComplementoFonte as a single literal INSERT. The values are appended in the same
    ''' order as the column list, and Descricao and both dates pass through the ToSqlComString and
    ''' ToSqlComData extensions.
    ''' </summary>
    Private Function Adicionar(parComplemento As ComplementoFonte, parDataBasePPA As DAODatabase) As Boolean
        Dim sqlInsert As AutoStringBuilder

        ' CType starts an AutoStringBuilder so the following & operations build on it; CStr turns
        ' it back into a string for supExecutaSQL.
        sqlInsert = CType("INSERT INTO COMPLEMENTO_FONTE", AutoStringBuilder) & _
                    "(" & _
                    "   ID" & _
                    " , CD_COMPLEMENTO" & _
                    " , DESCRICAO" & _
                    " , DATA_INICIO_VIGENCIA" & _
                    " , DATA_TERMINO_VIGENCIA" & _
                    " , TIPO" & _
                    ")" & _
                    " VALUES " & _
                    "(" & _
                    String.Format("   {0}", parComplemento.Id)
        sqlInsert = sqlInsert & String.Format(" , {0}", parComplemento.cdComplemento)
        sqlInsert = sqlInsert & String.Format(" , {0}", parComplemento.Descricao.ToSqlComString)
        sqlInsert = sqlInsert & String.Format(" , {0}", parComplemento.DataInicioVigencia.ToSqlComData)
        sqlInsert = sqlInsert & String.Format(" , {0}", parComplemento.DataTerminoVigencia.ToSqlComData)
        sqlInsert = sqlInsert & String.Format(" , {0}", parComplemento.Tipo)
        sqlInsert = sqlInsert & ")"

        ' When supExecutaSQL reports failure, the database error is handed to
        ' TratamentoExcecoes.sugRepassaMensagemExcecaoBD.
        If Not supExecutaSQL(CStr(sqlInsert), 128, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Lists the entries valid from 2020. Benefit codes 1111, 2111 and 1121 end on 31 December
    ''' 2021, after which the 2022 list supplies them under new Ids. The amendment codes are
    ''' open-ended through Date.MaxValue.
    ''' </summary>
    Private Function MontarListaComplemento2020() As List(Of ComplementoFonte)
        Dim lista As New List(Of ComplementoFonte)
        '##1  Benefício Previdenciário - Executivo - Plano Previdenciário
        lista.Add(New ComplementoFonte() With {
            .Id = 1,
            .cdComplemento = 1111,
            .Descricao = "Benefícios previdenciários - Poder Executivo – Plano Previdenciário",
            .DataInicioVigencia = New Date(2020, 1, 1),
            .DataTerminoVigencia = New Date(2021, 12, 31),
            .Tipo = TipoComplementoFonte.MovimentacaoReceitaDespesa
        })
        '##2  Benefício Previdenciário - Executivo - Plano Financeiro
        lista.Add(New ComplementoFonte() With {
            .Id = 2,
            .cdComplemento = 2111,
            .Descricao = "Benefícios previdenciários - Poder Executivo - Plano Financeiro",
            .DataInicioVigencia = New Date(2020, 1, 1),
            .DataTerminoVigencia = New Date(2021, 12, 31),
            .Tipo = TipoComplementoFonte.MovimentacaoReceitaDespesa
        })
        '##10 Emendas Parlamentares
        lista.Add(New ComplementoFonte() With {
            .Id = 3,
            .cdComplemento = 3110,
            .Descricao = "Emendas Parlamentares Individuais",
            .DataInicioVigencia = New Date(2020, 1, 1),
            .DataTerminoVigencia = Date.MaxValue,
            .Tipo = TipoComplementoFonte.MovimentacaoCadastroReceitaDespesa
        })
        '##11 Emendas Parlamentares
        lista.Add(New ComplementoFonte() With {
            .Id = 4,
            .cdComplemento = 3120,
            .Descricao = "Emendas Parlamentares de Bancada",
            .DataInicioVigencia = New Date(2020, 1, 1),
            .DataTerminoVigencia = Date.MaxValue,
            .Tipo = TipoComplementoFonte.MovimentacaoCadastroReceitaDespesa
        })

        '##8  Benefício Previdenciário - Legislativo - Plano Previdenciário
        lista.Add(New ComplementoFonte() With {
            .Id = 8,
            .cdComplemento = 1121,
            .Descricao = "Benefícios previdenciários - Poder Legislativo - Plano Previdenciário",
            .DataInicioVigencia = New Date(2020, 1, 1),
            .DataTerminoVigencia = New Date(2021, 12, 31),
            .Tipo = TipoComplementoFonte.MovimentacaoReceitaDespesa
        })

        'Somente para o RS
        If (ParametrosSistema.UFPrefeitura = "RS") Then
            '##EPI Emendas Parlamentares
            lista.Add(New ComplementoFonte() With {
                .Id = 5,
                .cdComplemento = 3140,
                .Descricao = "Emendas Parlamentares Individuais - COVID-19",
                .DataInicioVigencia = New Date(2020, 1, 1),
                .DataTerminoVigencia = Date.MaxValue,
                .Tipo = TipoComplementoFonte.SomenteCadastroReceitaDespesa
            })
            '##EPB Emendas Parlamentares
            lista.Add(New ComplementoFonte() With {
                .Id = 6,
                .cdComplemento = 3150,
                .Descricao = "Emendas Parlamentares de Bancada - COVID-19",
                .DataInicioVigencia = New Date(2020, 1, 1),
                .DataTerminoVigencia = Date.MaxValue,
                .Tipo = TipoComplementoFonte.SomenteCadastroReceitaDespesa
            })
            '##3160 SomenteCadastroReceitaDespesa
            lista.Add(New ComplementoFonte() With {
                .Id = 7,
                .cdComplemento = 3160,
                .Descricao = "COVID-19",
                .DataInicioVigencia = New Date(2020, 1, 1),
                .DataTerminoVigencia = Date.MaxValue,
                .Tipo = TipoComplementoFonte.SomenteCadastroReceitaDespesa
            })
        End If

        ' Outside RS the list holds Ids 1, 2, 3, 4 and 8. In RS, Ids 5 to 7 are added as TIPO 3,
        ' which the despesa and receita queries return but the MSC and emenda queries do not.
        Return lista
    End Function

    ''' <summary>
    ''' An entry is produced only when UFPrefeitura is "MG"; otherwise the list is empty and
    ''' InicializarTabela inserts nothing for 2021.
    ''' </summary>
    Private Function MontarListaComplemento2021() As List(Of ComplementoFonte)
        Dim lista As New List(Of ComplementoFonte)

        '9999 SomenteCadastroReceita - Emenda nao impositiva
        If (ParametrosSistema.UFPrefeitura = "MG") Then
            ' TIPO 2 makes code 9999 visible only through the receita query.
            lista.Add(New ComplementoFonte() With {
                .Id = 9,
                .cdComplemento = 9999,
                .Descricao = "Emenda Não Impositiva",
                .DataInicioVigencia = New Date(2021, 1, 1),
                .DataTerminoVigencia = Date.MaxValue,
                .Tipo = TipoComplementoFonte.SomenteCadastroReceita
            })
        End If

        Return lista
    End Function

    Private Function MontarListaComplemento2022() As List(Of ComplementoFonte)
        ' In RS the four benefit codes take TIPO 4, so every list query returns them; elsewhere
        ' they take TIPO 1 and only the MSC query returns them.
        Dim tipo As TipoComplementoFonte = If(ParametrosSistema.UFPrefeitura = "RS", TipoComplementoFonte.MovimentacaoCadastroReceitaDespesa, TipoComplementoFonte.MovimentacaoReceitaDespesa)
        Dim lista As New List(Of ComplementoFonte)

        '###RREO - Demonstrativo das Receitas e Despesas com Manutenção e Desenvolvimento do Ensino (MDE)
        lista.Add(New ComplementoFonte() With {
            .Id = 10,
            .cdComplemento = 1001,
            .Descricao = "Identificação das despesas com MDE",
            .DataInicioVigencia = New Date(2022, 1, 1),
            .DataTerminoVigencia = Date.MaxValue,
            .Tipo = TipoComplementoFonte.MovimentacaoReceitaDespesa
        })

        '###RREO - Demonstrativo das Despesas com Ações e Serviços Públicos de Saúde (ASPS)
        lista.Add(New ComplementoFonte() With {
            .Id = 11,
            .cdComplemento = 1002,
            .Descricao = "Identificação das despesas com ASPS",
            .DataInicioVigencia = New Date(2022, 1, 1),
            .DataTerminoVigencia = Date.MaxValue,
            .Tipo = TipoComplementoFonte.MovimentacaoReceitaDespesa
        })

        '###RREO - Demonstrativo do Fundeb (Art. 21, §2º, da Lei nº 14.113/2020)
        lista.Add(New ComplementoFonte() With {
            .Id = 12,
            .cdComplemento = 1070,
            .Descricao = "Identificação dos profissionais da educação básica FUNDEB",
            .DataInicioVigencia = New Date(2022, 1, 1),
            .DataTerminoVigencia = Date.MaxValue,
            .Tipo = TipoComplementoFonte.MovimentacaoReceitaDespesa
        })

        '## Benefícios previdenciários distintos por tipo de Fundo
        lista.Add(New ComplementoFonte() With {
            .Id = 13,
            .cdComplemento = 1111,
            .Descricao = "Benefícios previdenciários - Poder Exec. – Fundo em Capitalização (Plano Prev.)",
            .DataInicioVigencia = New Date(2022, 1, 1),
            .DataTerminoVigencia = Date.MaxValue,
            .Tipo = tipo
        })
        lista.Add(New ComplementoFonte() With {
            .Id = 14,
            .cdComplemento = 1121,
            .Descricao = "Benefícios previdenciários - Poder Leg. – Fundo em Capitalização (Plano Prev.)",
            .DataInicioVigencia = New Date(2022, 1, 1),
            .DataTerminoVigencia = Date.MaxValue,
            .Tipo = tipo
        })
        lista.Add(New ComplementoFonte() With {
            .Id = 15,
            .cdComplemento = 2111,
            .Descricao = "Benefícios previdenciários - Poder Exec. - Fundo em Repartição (Plano Financ.)",
            .DataInicioVigencia = New Date(2022, 1, 1),
            .DataTerminoVigencia = Date.MaxValue,
            .Tipo = tipo
        })
        ' Code 2121 has no 2020 entry, so ObterPorCodigo finds no seeded row for it before
        ' exercise 2022.
        lista.Add(New ComplementoFonte() With {
            .Id = 16,
            .cdComplemento = 2121,
            .Descricao = "Benefícios previdenciários - Poder Leg. - Fundo em Repartição (Plano Financ.)",
            .DataInicioVigencia = New Date(2022, 1, 1),
            .DataTerminoVigencia = Date.MaxValue,
            .Tipo = tipo
        })

        Return lista
    End Function

    ''' <summary>
    ''' Rebuilds the table from scratch: all existing rows are deleted, then the 2020, 2021 and 2022
    ''' lists are inserted in that order with distinct Ids from 1 to 16. The first failed insert
    ''' stops the load and returns False, leaving earlier rows in place. A rerun starts again from
    ''' an empty table.
    ''' </summary>
    Public Function InicializarTabela(parDataBasePPA As DAODatabase) As Boolean Implements IComplementoFonteDAO.InicializarTabela
        ' If the delete fails, nothing is inserted.
        If Not supExecutaSQL("DELETE FROM COMPLEMENTO_FONTE", 512, parDataBasePPA) Then Return False
        '2020
        For Each Item In MontarListaComplemento2020()
            If Not Adicionar(Item, parDataBasePPA) Then
                Return False
            End If
        Next

        '2021
        For Each Item In MontarListaComplemento2021()
            If Not Adicionar(Item, parDataBasePPA) Then
                Return False
            End If
        Next

        '2022
        For Each Item In MontarListaComplemento2022()
            If Not Adicionar(Item, parDataBasePPA) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' These numbers must match those stored in TIPO. The list queries select by them, so
    ''' renumbering a member changes which rows each query returns.
    ''' </summary>
    Private Enum TipoComplementoFonte
        MovimentacaoReceitaDespesa = 1
        SomenteCadastroReceita = 2
        SomenteCadastroReceitaDespesa = 3
        MovimentacaoCadastroReceitaDespesa = 4
    End Enum

    Private Function ObterSQLComplementosDespesa() As String Implements IComplementoFonteDAO.ObterSQLComplementosDespesa
        Dim sql As String

        sql = "SELECT *, CD_COMPLEMENTO as cdComplemento "
        sql = sql & "  FROM COMPLEMENTO_FONTE"
        ' For an Integer-based enum, GetHashCode returns the member's underlying value, so this
        ' renders as TIPO IN (4,3).
        sql = sql & $"  WHERE TIPO IN ({TipoComplementoFonte.MovimentacaoCadastroReceitaDespesa.GetHashCode},{TipoComplementoFonte.SomenteCadastroReceitaDespesa.GetHashCode})"
        ' The year comes from ParametrosSistema.Exercicio rather than a parameter, so these
        ' builders always filter on the configured exercise.
        sql = sql & ObterSQLRestricaoData(ParametrosSistema.Exercicio)
        sql = sql & " ORDER BY CD_COMPLEMENTO"

        Return sql
    End Function

    Private Function ObterSQLComplementosReceita() As String Implements IComplementoFonteDAO.ObterSQLComplementosReceita
        Dim sql As String

        sql = "SELECT *, CD_COMPLEMENTO as cdComplemento "
        sql = sql & "  FROM COMPLEMENTO_FONTE"
        ' Renders as TIPO IN (4,2,3).
        sql = sql & $"  WHERE TIPO IN ({TipoComplementoFonte.MovimentacaoCadastroReceitaDespesa.GetHashCode},{TipoComplementoFonte.SomenteCadastroReceita.GetHashCode},{TipoComplementoFonte.SomenteCadastroReceitaDespesa.GetHashCode})"
        sql = sql & ObterSQLRestricaoData(ParametrosSistema.Exercicio)
        sql = sql & " ORDER BY CD_COMPLEMENTO"

        Return sql
    End Function

    Private Function ObterSQLComplementosEmendaParlamentar() As String Implements IComplementoFonteDAO.ObterSQLComplementosEmendaParlamentar
        Dim sql As String

        sql = "SELECT *, CD_COMPLEMENTO as cdComplemento "
        sql = sql & "  FROM COMPLEMENTO_FONTE"
        ' Renders as TIPO = 4.
        sql = sql & $"  WHERE TIPO = {TipoComplementoFonte.MovimentacaoCadastroReceitaDespesa.GetHashCode}"
        sql = sql & ObterSQLRestricaoData(ParametrosSistema.Exercicio)
        sql = sql & " ORDER BY CD_COMPLEMENTO"

        Return sql
    End Function

    Private Function ObterSQLComplementosMSC() As String Implements IComplementoFonteDAO.ObterSQLComplementosMSC
        Dim sql As String

        sql = "SELECT *, CD_COMPLEMENTO as cdComplemento "
        sql = sql & "  FROM COMPLEMENTO_FONTE"
        ' Renders as TIPO IN (1,4).
        sql = sql & $"  WHERE TIPO IN ({TipoComplementoFonte.MovimentacaoReceitaDespesa.GetHashCode},{TipoComplementoFonte.MovimentacaoCadastroReceitaDespesa.GetHashCode})"
        sql = sql & ObterSQLRestricaoData(ParametrosSistema.Exercicio)
        sql = sql & " ORDER BY CD_COMPLEMENTO"

        Return sql
    End Function

    Private Function ObterSQLRestricaoData(parExercicio As Short) As String
        ' The clause starts with AND because it is appended after an existing WHERE. BETWEEN
        ' includes both ends: for exercise 2021 the date 1 January 2021 lies inside Id 1's window
        ' (2020-01-01 to 2021-12-31) but before Id 13's start. New Date throws
        ' ArgumentOutOfRangeException for a year outside 1 to 9999.
        Return String.Format(" AND {0} BETWEEN DATA_INICIO_VIGENCIA AND DATA_TERMINO_VIGENCIA", New Date(parExercicio, 1, 1).ToSqlComData)
    End Function
End Class
