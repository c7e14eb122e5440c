' Reads and writes rows of the FICHAFINANCEIRA table using SQL text built by string concatenation.
' Obtem selects twenty columns, filtered by registration plus any optional key parts the caller
' supplies. Grava writes the current row of a container. It first checks whether a row with the
' same seven key columns exists, then runs either an INSERT or an UPDATE. Both methods clear
' glfErro on entry and fill it from the Err object when the database call fails, so callers must
' check TemErro or ObtemErro after each call, before the next call overwrites it. The shared
' clsGenericaDAL instance turns values into SQL literals.
Imports SULibrary

''' <summary>
''' Apart from the last error text and the formatting helper, an instance keeps no state between
''' calls, so one instance can serve any number of reads and writes in sequence.
''' </summary>
Friend Class clsFichaFinanceiraDAL

    ''' <summary>
    ''' Holds the last failure as "number - description", or an empty string when the most recent
    ''' Obtem or Grava succeeded; TemErro and ObtemErro read only this field.
    ''' </summary>
    Dim glfErro As String
    ''' <summary>
    ''' Formatting helper created once per instance; every value written by Grava and the date and
    ''' flag filters in Obtem pass through its fugAjustaCampoSQL with a type tag before entering the
    ''' SQL text.
    ''' </summary>
    Dim glfGenDAL As clsGenericaDAL

    ''' <summary>
    ''' Starting with an empty error string makes TemErro return False on a fresh instance, before
    ''' any query has run.
    ''' </summary>
    Sub New()
        glfErro = ""
        glfGenDAL = New clsGenericaDAL
    End Sub

    ''' <summary>
    ''' Returns True exactly when glfErro is non-empty, which reflects only the most recent Obtem or
    ''' Grava call, because each of them clears the field first.
    ''' </summary>
    Public Function TemErro() As Boolean

        TemErro = (glfErro <> "")

    End Function

    ''' <summary>
    ''' Returns the stored "number - description" text, or an empty string when the last call
    ''' succeeded.
    ''' </summary>
    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

    ''' <summary>
    ''' Each optional parameter's default means "no filter": zero for the numeric keys, #12/30/1899#
    ''' for the date and Nothing for the flag. On success the loaded container is returned. On
    ''' failure the function result is never assigned, so it returns Nothing and the caller must
    ''' check TemErro before using it.
    ''' </summary>
    Public Function Obtem(Optional ByVal parcdMatricula As Integer = 0 _
        , Optional ByVal parsqContrato As Short = 0 _
        , Optional ByVal pardtCompetencia As Date = #12/30/1899# _
        , Optional ByVal partpCalculo As Short = 0 _
        , Optional ByVal parsqHabilitacao As Short = 0 _
        , Optional ByVal parcdVerba As Short = 0 _
        , Optional ByVal parinRetificacao As String = Nothing _
        ) As SULibrary.clsContainer

        Dim strSQL As String
        Dim objContainer As New SULibrary.clsContainer

        ' Clearing the error first keeps a failure from an earlier call from being reported after
        ' this one.
        glfErro = ""
        strSQL = ""

        strSQL = strSQL & "SELECT cdMatricula"
        strSQL = strSQL & "     , sqContrato"
        strSQL = strSQL & "     , dtCompetencia"
        strSQL = strSQL & "     , tpCalculo"
        strSQL = strSQL & "     , sqHabilitacao"
        strSQL = strSQL & "     , cdVerba"
        strSQL = strSQL & "     , inRetificacao"
        strSQL = strSQL & "     , dtPagamento"
        strSQL = strSQL & "     , vlComplemento"
        strSQL = strSQL & "     , vlBaseCalculo"
        strSQL = strSQL & "     , vlIntegral"
        strSQL = strSQL & "     , vlMensal"
        strSQL = strSQL & "     , qtIntegral"
        strSQL = strSQL & "     , qtMensal"
        strSQL = strSQL & "     , inGerado"
        strSQL = strSQL & "     , vlAuxiliar"
        strSQL = strSQL & "     , qtHorasIntegral"
        strSQL = strSQL & "     , qtHorasMensal"
        strSQL = strSQL & "     , InHabilitadoMovto"
        strSQL = strSQL & "     , vlMedia"
        strSQL = strSQL & "  FROM FICHAFINANCEIRA"
        ' The registration filter is always added, even when the argument is omitted, so a call
        ' with no arguments produces "WHERE cdMatricula = 0" rather than reading the whole table.
        strSQL = strSQL & " WHERE cdMatricula = " & parcdMatricula
        ' Only a zero value skips a filter, so negative values still restrict the query. For
        ' example, parcdMatricula 1234, parsqContrato 2 and partpCalculo 0 give "WHERE cdMatricula
        ' = 1234   AND sqContrato = 2" with no tpCalculo clause. Each fragment starts with spaces
        ' so the concatenated pieces stay separated.
        If parsqContrato <> 0 Then
            strSQL = strSQL & "   AND sqContrato = " & parsqContrato
        End If
        ' The date filter applies only to dates later than the default, so the default and any
        ' earlier date both leave it out. Unlike the numeric filters, the date is formatted by the
        ' helper as a DATETIME literal instead of being concatenated directly.
        If pardtCompetencia > #12/30/1899# Then
            strSQL = strSQL & "   AND dtCompetencia = " & glfGenDAL.fugAjustaCampoSQL(pardtCompetencia, SULibrary.enuContainerDataType.DATETIME, False)
        End If
        If partpCalculo <> 0 Then
            strSQL = strSQL & "   AND tpCalculo = " & partpCalculo
        End If
        If parsqHabilitacao <> 0 Then
            strSQL = strSQL & "   AND sqHabilitacao = " & parsqHabilitacao
        End If
        If parcdVerba <> 0 Then
            strSQL = strSQL & "   AND cdVerba = " & parcdVerba
        End If
        ' Visual Basic string comparison treats Nothing and an empty string as equal, so passing
        ' either one leaves out the inRetificacao filter. Any other text is formatted by the
        ' helper as an ENUM literal.
        If parinRetificacao <> Nothing Then
            strSQL = strSQL & "   AND inRetificacao = " & glfGenDAL.fugAjustaCampoSQL(parinRetificacao, SULibrary.enuContainerDataType.ENUM, False)
        End If

        ' The error text is taken from the Err object's number and description as they stand right
        ' after the failed load.
        If Not (objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)) Then
            glfErro = Err.Number & " - " & Err.Description
        Else
            Obtem = objContainer
        End If

    End Function

    ''' <summary>
    ''' Writes only the row the container is currently positioned on. It returns True only when the
    ''' INSERT or UPDATE executes. It returns False when the container is at EOF, with glfErro left
    ''' empty, and also when execution fails, with glfErro filled, so a caller tells the two apart
    ''' with TemErro.
    ''' </summary>
    Public Function Grava(ByVal parObj As SULibrary.clsContainer) As Boolean

        Dim strSQL As String = ""
        Dim blnInsere As Boolean

        glfErro = ""
        Grava = False

        ' At EOF nothing is queried or written and no error is recorded; the function simply
        ' returns False.
        If Not parObj.EOF Then

            ' Assigning Nothing and then concatenating works because the & operator treats Nothing
            ' as an empty string.
            strSQL = Nothing
            ' The seven columns here identify a row. The UPDATE below repeats the same seven
            ' conditions, so the existence check and the update target the same row.
            strSQL = strSQL & "SELECT TOP 1 1"
            strSQL = strSQL & "  FROM FICHAFINANCEIRA"
            strSQL = strSQL & " WHERE cdMatricula = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("cdMatricula").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
            strSQL = strSQL & "   AND sqContrato = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("sqContrato").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
            strSQL = strSQL & "   AND dtCompetencia = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("dtCompetencia").AsString), SULibrary.enuContainerDataType.DATETIME, False)
            strSQL = strSQL & "   AND tpCalculo = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("tpCalculo").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
            strSQL = strSQL & "   AND sqHabilitacao = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("sqHabilitacao").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
            strSQL = strSQL & "   AND cdVerba = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("cdVerba").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
            strSQL = strSQL & "   AND inRetificacao = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("inRetificacao").AsString), SULibrary.enuContainerDataType.ENUM, False)

            ' A false result from the existence check means no matching row was found, so the row
            ' is inserted; otherwise the existing row is updated.
            blnInsere = Not (supExisteSQL(strSQL, 0, glbDatabaseEmpresaODBC))
            strSQL = Nothing
            ' The INSERT column list follows the same order as the SELECT in Obtem, and the VALUES
            ' list must follow the column list position by position. A new column has to be added
            ' to both lists, to the UPDATE and to Obtem.
            If blnInsere Then

                strSQL = strSQL & "INSERT INTO FICHAFINANCEIRA"
                strSQL = strSQL & "       ("
                strSQL = strSQL & "       cdMatricula"
                strSQL = strSQL & "     , sqContrato"
                strSQL = strSQL & "     , dtCompetencia"
                strSQL = strSQL & "     , tpCalculo"
                strSQL = strSQL & "     , sqHabilitacao"
                strSQL = strSQL & "     , cdVerba"
                strSQL = strSQL & "     , inRetificacao"
                strSQL = strSQL & "     , dtPagamento"
                strSQL = strSQL & "     , vlComplemento"
                strSQL = strSQL & "     , vlBaseCalculo"
                strSQL = strSQL & "     , vlIntegral"
                strSQL = strSQL & "     , vlMensal"
                strSQL = strSQL & "     , qtIntegral"
                strSQL = strSQL & "     , qtMensal"
                strSQL = strSQL & "     , inGerado"
                strSQL = strSQL & "     , vlAuxiliar"
                strSQL = strSQL & "     , qtHorasIntegral"
                strSQL = strSQL & "     , qtHorasMensal"
                strSQL = strSQL & "     , InHabilitadoMovto"
                strSQL = strSQL & "     , vlMedia"
                strSQL = strSQL & "       ) VALUES ("
                ' Each value is read by column name from the container's current row through a
                ' typed accessor, then handed to the helper with a type tag. Date columns are read
                ' as strings but tagged DATETIME, and the quantity columns are tagged MONEY like
                ' the amounts.
                strSQL = strSQL & "       " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("cdMatricula").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("sqContrato").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("dtCompetencia").AsString), SULibrary.enuContainerDataType.DATETIME, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("tpCalculo").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("sqHabilitacao").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("cdVerba").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("inRetificacao").AsString), SULibrary.enuContainerDataType.ENUM, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("dtPagamento").AsString), SULibrary.enuContainerDataType.DATETIME, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlComplemento").AsString), SULibrary.enuContainerDataType.ENUM, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlBaseCalculo").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlIntegral").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlMensal").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("qtIntegral").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("qtMensal").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("inGerado").AsString), SULibrary.enuContainerDataType.ENUM, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlAuxiliar").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("qtHorasIntegral").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("qtHorasMensal").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("InHabilitadoMovto").AsString), SULibrary.enuContainerDataType.ENUM, False)
                strSQL = strSQL & "     , " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlMedia").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "       )"

            Else
                ' Every column is rewritten, including the seven key columns. Those receive the
                ' same values used in the WHERE clause, so in effect only the non-key columns
                ' change.
                strSQL = strSQL & "UPDATE FICHAFINANCEIRA"
                strSQL = strSQL & "   SET cdMatricula = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("cdMatricula").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , sqContrato = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("sqContrato").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , dtCompetencia = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("dtCompetencia").AsString), SULibrary.enuContainerDataType.DATETIME, False)
                strSQL = strSQL & "     , tpCalculo = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("tpCalculo").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , sqHabilitacao = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("sqHabilitacao").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , cdVerba = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("cdVerba").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "     , inRetificacao = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("inRetificacao").AsString), SULibrary.enuContainerDataType.ENUM, False)
                strSQL = strSQL & "     , dtPagamento = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("dtPagamento").AsString), SULibrary.enuContainerDataType.DATETIME, False)
                strSQL = strSQL & "     , vlComplemento = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlComplemento").AsString), SULibrary.enuContainerDataType.ENUM, False)
                strSQL = strSQL & "     , vlBaseCalculo = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlBaseCalculo").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , vlIntegral = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlIntegral").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , vlMensal = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlMensal").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , qtIntegral = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("qtIntegral").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , qtMensal = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("qtMensal").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , inGerado = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("inGerado").AsString), SULibrary.enuContainerDataType.ENUM, False)
                strSQL = strSQL & "     , vlAuxiliar = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlAuxiliar").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , qtHorasIntegral = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("qtHorasIntegral").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , qtHorasMensal = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("qtHorasMensal").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                strSQL = strSQL & "     , InHabilitadoMovto = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("InHabilitadoMovto").AsString), SULibrary.enuContainerDataType.ENUM, False)
                strSQL = strSQL & "     , vlMedia = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("vlMedia").AsCurrency), SULibrary.enuContainerDataType.MONEY, False)
                ' These conditions repeat the existence check, so the statement changes the row
                ' that check found.
                strSQL = strSQL & " WHERE cdMatricula = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("cdMatricula").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "   AND sqContrato = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("sqContrato").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "   AND dtCompetencia = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("dtCompetencia").AsString), SULibrary.enuContainerDataType.DATETIME, False)
                strSQL = strSQL & "   AND tpCalculo = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("tpCalculo").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "   AND sqHabilitacao = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("sqHabilitacao").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "   AND cdVerba = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("cdVerba").AsInteger), SULibrary.enuContainerDataType.INTEGER, False)
                strSQL = strSQL & "   AND inRetificacao = " & glfGenDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(parObj.FieldByName("inRetificacao").AsString), SULibrary.enuContainerDataType.ENUM, False)
            End If

            ' One execution call serves both branches. On failure glfErro is filled from the Err
            ' object and Grava stays False, as set at the start.
            If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then
                glfErro = Err.Number & " - " & Err.Description
            Else
                Grava = True
            End If

        End If

    End Function

End Class
