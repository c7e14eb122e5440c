' Reads and writes NATUREZA_NIVEL rows that belong to one natureza vigência.
' BuscaListaPorNaturezaVigencia runs a select on the PAO ODBC connection and turns the rows into
' NaturezaNivel objects. InsereLista feeds each item to InsereNivel, which fills an SULibrary
' container with one row and executes it. InsereLista stops at the first insert that reports
' failure.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class NaturezaNivelDAO

    Public Function BuscaListaPorNaturezaVigencia(parIdNaturezaVigencia As Integer) As List(Of NaturezaNivel)
        Dim lSql As String
        Dim lLstNaturezaNivel As List(Of NaturezaNivel)

        lSql = ""
        ' The AS aliases rename the snake_case columns to the NaturezaNivel property names used
        ' elsewhere in this class, such as IdNaturezaVigencia and MascaraAteNivel.
        lSql = lSql & "                                                            "
        lSql = lSql & "   select                                                   "
        lSql = lSql & "          ID                                                "
        lSql = lSql & "        , DESCRICAO                                         "
        lSql = lSql & "        , ID_NATUREZA_VIGENCIA AS IdNaturezaVigencia        "
        lSql = lSql & "        , NUMERO_NIVEL         AS NumeroNivel               "
        lSql = lSql & "        , TAMANHO_MASCARA      AS TamanhoMascara            "
        lSql = lSql & "        , MASCARA_NIVEL        AS MascaraNivel              "
        lSql = lSql & "        , MASCARA_ATE_NIVEL    AS MascaraAteNivel           "
        lSql = lSql & "     from NATUREZA_NIVEL                                    "
        ' The Integer parameter is interpolated straight into the SQL text, so the filter is a
        ' numeric literal, for example "where ID_NATUREZA_VIGENCIA = 15".
        lSql = lSql & $"   where ID_NATUREZA_VIGENCIA = {parIdNaturezaVigencia}     "
        lSql = lSql & "                                                            "

        ' ToList copies the enumerated rows into a List, so callers get something they can count
        ' and index.
        lLstNaturezaNivel = supEnumeraSQL(Of NaturezaNivel)(lSql, 512, glbDataBasePAODBC).ToList()

        Return lLstNaturezaNivel
    End Function


    ''' <summary>
    ''' An empty list inserts nothing and returns True.
    ''' </summary>
    Public Function InsereLista(parListaNaturezaNivel As List(Of NaturezaNivel)) As Boolean
        For Each lNaturezaNivel In parListaNaturezaNivel
            ' If one item fails, the method returns False and the remaining items are never
            ' attempted.
            If InsereNivel(lNaturezaNivel) = False Then Return False
        Next
        Return True
    End Function

    Public Function InsereNivel(parNaturezaNivel As NaturezaNivel) As Boolean
        Dim lContainerDB As SULibrary.clsContainerDB

        lContainerDB = New SULibrary.clsContainerDB
        With lContainerDB
            .Inicializar("NATUREZA_NIVEL", GARMETIX.Financeira.Dominio.enuBancoFinanceira.PAO, TipoParametro.prmODBC)
            ' The ID column is generated by the container rather than taken from the object, which
            ' is why Id is never written into Data below.
            .GeraId = True
            .CampoID = "ID"
            .CamposChave = "ID"
            ' The service mode is update-or-insert, with ID as the key field.
            .Servico = enumContainerDBServico.enuUpdateInsert

            .Data.FieldByName("Descricao").AsString = parNaturezaNivel.Descricao
            .Data.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger = parNaturezaNivel.IdNaturezaVigencia
            .Data.FieldByName("NUMERO_NIVEL").AsInteger = parNaturezaNivel.NumeroNivel
            .Data.FieldByName("TAMANHO_MASCARA").AsInteger = parNaturezaNivel.TamanhoMascara
            .Data.FieldByName("MASCARA_NIVEL").AsInteger = parNaturezaNivel.MascaraNivel
            .Data.FieldByName("MASCARA_ATE_NIVEL").AsString = parNaturezaNivel.MascaraAteNivel


        End With

        ' The Boolean from Executar is the result InsereLista checks to decide whether to
        ' continue.
        Return lContainerDB.Executar()

    End Function

End Class
