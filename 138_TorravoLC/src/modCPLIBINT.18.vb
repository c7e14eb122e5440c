' Builds a budget-quota key for one expense item and, as a side effect, a SQL filter fragment for
' expense balances. FunProcuraChCota reads the list of key field names from ParametrosMovimento
' and loads the expense row from Despesa or, failing that, DespesaSecundaria. It then walks that
' list, appending each named field's value plus "@" to the returned key and a matching " and field
' = value" condition to GlbSqlDespesa. GlbCotaPorDespesa flags when the expense code itself is
' part of the key. All database reads go through the shared glbSnapShot recordset, so each query's
' result is closed before the next query reuses it.
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6Globals
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6Strings
Imports VBLibrary.VB6Conversion
Imports VBLibrary.VB6Information
Imports VBLibrary.VB6DateTime
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRN
Imports SULibrary.modSUCTL
Imports [AS].Comum.Classes
Imports Newtonsoft.Json

Partial Public Module modCPLIBINT

    ''' <summary>
    ''' Returns Nothing, the String default, when any lookup fails or finds no row; GlbSqlDespesa is
    ''' then left empty and GlbCotaPorDespesa 0. pcdUg is ByRef and is rewritten in the caller as
    ''' its numeric value, but it is not otherwise used here.
    ''' </summary>
    Private Function FunProcuraChCota(ByRef pcdUg As Object, pcdDespesa As Object) As String

        pcdUg = Val(pcdUg)
        Dim vsql As String = ""
        Dim vItemSelect As String = ""
        Dim vNivel As Object = Nothing

        '' Pesquisa o parametro chCotaDespesa
        GlbSqlDespesa = ""
        ' Both globals are reset first so that a call which exits early never leaves behind the
        ' filter or flag from a previous expense.
        GlbCotaPorDespesa = 0
        glbSQL = "SELECT chCotaDespesa FROM ParametrosMovimento"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
            Exit Function
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Exit Function
        End If
        ' glbItemSelect holds the list of key field names. supRetiraRetorno is called once per
        ' pass of the loop below to take the next name, and the loop stops when glbItemSelect is
        ' empty.
        glbItemSelect = Trim(glbSnapShot("ChcotaDespesa").Value)
        glbSnapShot.Close()

        '' Pesquisa o Nivel no Projeto 
        glbSQL = "SELECT * FROM Despesa "
        ' Val keeps only a leading number and gives 0 for non-numeric text, e.g. "12abc" gives 12,
        ' so the SQL always receives a numeric literal.
        glbSQL &= " WHERE cdDespesa = " & Val(pcdDespesa)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
            Exit Function
        End If
        ' When the code is not in Despesa, the same code is tried in DespesaSecundaria.
        ' glbSnapShot then holds that row, and the field reads below expect the same column names
        ' in either table.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            '' Pesquisa o Nivel no Projeto Secundário 
            glbSQL = "SELECT * FROM DespesaSecundaria"
            glbSQL &= " WHERE cdDespesaSecundaria = " & Val(pcdDespesa)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                Exit Function
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Function
            End If
        End If

        If glbPortaria42 = 2 Then
            vNivel = Format6(CStr(Format6(glbSnapShot("cdOrgao").Value, "00")) & "." & CStr(Format6(glbSnapShot("cdunidade").Value, "00")) & CStr(Format6(glbSnapShot("cdFuncao").Value, "00")) & CStr(Format6(glbSnapShot("cdPrograma").Value, "000")) & CStr(Format6(glbSnapShot("cdSubPrograma").Value, "0000")) & glbSnapShot("cdDestino").Value & CStr(Format6(glbSnapShot("cdProjetoAtividade").Value, "000")) & CStr(Format6(glbSnapShot("cdSubProjetoSubAtividade").Value, "000")) & glbSnapShot("cdCategoriaNivel1").Value & glbSnapShot("cdCategoriaNivel2").Value & CStr(Format6(glbSnapShot("cdCategoriaNivel3").Value, "00")) & CStr(Format6(glbSnapShot("cdCategoriaNivel4").Value, "00")) & CStr(Format6(glbSnapShot("cdCategoriaNivel5").Value, "00")) & CStr(Format6(glbSnapShot("cdCategoriaNivel6").Value, "00")) & CStr(Format6(glbSnapShot("cdCategoriaNivel7").Value, "00")), "&&&&.&&&&&&&&&.&.&&&&&&.&&&&&&&&&&&&")
        Else
            vNivel = Format6(CStr(Format6(glbSnapShot("cdOrgao").Value, "00")) & CStr(Format6(glbSnapShot("cdunidade").Value, "00")) & CStr(Format6(glbSnapShot("cdFuncao").Value, "00")) & CStr(Format6(glbSnapShot("cdPrograma").Value, "00")) & CStr(Format6(glbSnapShot("cdSubPrograma").Value, "000")) & glbSnapShot("cdDestino").Value & CStr(Format6(glbSnapShot("cdProjetoAtividade").Value, "000")) & CStr(Format6(glbSnapShot("cdSubProjetoSubAtividade").Value, "000")) & glbSnapShot("cdCategoriaNivel1").Value & glbSnapShot("cdCategoriaNivel2").Value & CStr(Format6(glbSnapShot("cdCategoriaNivel3").Value, "00")) & CStr(Format6(glbSnapShot("cdCategoriaNivel4").Value, "00")) & CStr(Format6(glbSnapShot("cdCategoriaNivel5").Value, "00")) & CStr(Format6(glbSnapShot("cdCategoriaNivel6").Value, "00")) & CStr(Format6(glbSnapShot("cdCategoriaNivel7").Value, "00")), "&&&&.&&&&&&&.&.&&&&&&.&&&&&&&&&&&&")
        End If

        '' Pesquisa o Nivel no Projeto 
        vNivel = CStr(Format6(glbSnapShot("cdOrgao").Value, "00")) & "." & CStr(Format6(glbSnapShot("cdunidade").Value, "00")) & "." & CStr(Format6(glbSnapShot("cdFuncao").Value, "00")) & "." & CStr(Format6(glbSnapShot("cdPrograma").Value, "00")) & "." & CStr(Format6(glbSnapShot("cdSubPrograma").Value, "000")) & "." & glbSnapShot("cdDestino").Value & "." & CStr(Format6(glbSnapShot("cdProjetoAtividade").Value, "000")) & "." & CStr(Format6(glbSnapShot("cdSubProjetoSubAtividade").Value, "000")) & "." & glbSnapShot("cdCategoriaNivel1").Value & "." & glbSnapShot("cdCategoriaNivel2").Value & "." & CStr(Format6(glbSnapShot("cdCategoriaNivel3").Value, "00")) & "." & CStr(Format6(glbSnapShot("cdCategoriaNivel4").Value, "00")) & "." & CStr(Format6(glbSnapShot("cdCategoriaNivel5").Value, "00")) & "." & CStr(Format6(glbSnapShot("cdCategoriaNivel6").Value, "00")) & "." & CStr(Format6(glbSnapShot("cdCategoriaNivel7").Value, "00"))

        'crio um SQL para pesquisar o saldo de despesa
        GlbSqlDespesa = " and Despesa.CdUnidadeGestora = SaldoDespesa.CdUnidadeGestora "
        ' The filter opens with the join between Despesa and SaldoDespesa, and every piece starts
        ' with " and", so the whole fragment can only follow an existing WHERE condition.
        GlbSqlDespesa = GlbSqlDespesa & " and Despesa.CdDespesa = SaldoDespesa.CdDespesa "

        ' Retira as chaves e monta n tabela 
        Do Until glbItemSelect = ""
            ' Each pass takes one field name, matched case-insensitively through UCase. A name
            ' that matches no Case adds nothing to either the key or the filter.
            vItemSelect = supRetiraRetorno()
            Select Case UCase(vItemSelect)
                Case "CDORGAO"
                    ' The second argument to funRetornaNivel is the position of the field in the
                    ' dotted vNivel string built above: cdOrgao is 1, cdUnidade 2, and so on
                    ' through cdCategoriaNivel7 at 15. Each value is followed by "@", so if the
                    ' keys are cdOrgao then cdUnidade and those calls return 03 and 01, the key
                    ' becomes "03@01@".
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 1)) & "@"
                Case "CDUNIDADE"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 2)) & "@"
                Case "CDFUNCAO"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 3)) & "@"
                Case "CDPROGRAMA"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 4)) & "@"
                Case "CDSUBPROGRAMA"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 5)) & "@"
                Case "CDDESTINO"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 6)) & "@"
                Case "CDPROJETOATIVIDADE"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 7)) & "@"
                Case "CDSUBPROJETOSUBATIVIDADE"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 8)) & "@"
                Case "CDCATEGORIANIVEL1"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 9)) & "@"
                Case "CDCATEGORIANIVEL2"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 10)) & "@"
                Case "CDCATEGORIANIVEL3"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 11)) & "@"
                Case "CDCATEGORIANIVEL4"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 12)) & "@"
                Case "CDCATEGORIANIVEL5"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 13)) & "@"
                Case "CDCATEGORIANIVEL6"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 14)) & "@"
                Case "CDCATEGORIANIVEL7"
                    vsql = vsql & CStr(funRetornaNivel(vNivel, 15)) & "@"
                Case "CDDESPESA"
                    ' The expense code is taken straight from the loaded row rather than from
                    ' vNivel. GlbCotaPorDespesa marks that the key includes the individual expense
                    ' code.
                    vsql = vsql & glbSnapShot("cdDespesa").Value & "@"
                    GlbCotaPorDespesa = True
            End Select
            Select Case UCase(vItemSelect)
                Case "CDORGAO"
                    ' GlbCdCampo is not assigned in this function. Each condition uses whatever
                    ' value it holds after the matching funRetornaNivel call in the Select above;
                    ' for CDDESPESA no such call is made.
                    GlbSqlDespesa = GlbSqlDespesa & " and cdOrgao =  " & GlbCdCampo
                Case "CDUNIDADE"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdUnidade =  " & GlbCdCampo
                Case "CDFUNCAO"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdFuncao =  " & GlbCdCampo
                Case "CDPROGRAMA"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdPrograma =  " & GlbCdCampo
                Case "CDSUBPROGRAMA"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdSubprograma =  " & GlbCdCampo
                Case "CDDESTINO"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdDestino =  " & GlbCdCampo
                Case "CDPROJETOATIVIDADE"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdProjetoAtividade =  " & GlbCdCampo
                Case "CDSUBPROJETOSUBATIVIDADE"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdSubprojetoSubatividade =  " & GlbCdCampo
                Case "CDCATEGORIANIVEL1"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdCategoriaNivel1 =  " & GlbCdCampo
                Case "CDCATEGORIANIVEL2"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdCategoriaNivel2 =  " & GlbCdCampo
                Case "CDCATEGORIANIVEL3"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdCategoriaNivel3 =  " & GlbCdCampo
                Case "CDCATEGORIANIVEL4"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdCategoriaNivel4 =  " & GlbCdCampo
                Case "CDCATEGORIANIVEL5"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdCategoriaNivel5 =  " & GlbCdCampo
                Case "CDCATEGORIANIVEL6"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdCategoriaNivel6 =  " & GlbCdCampo
                Case "CDCATEGORIANIVEL7"
                    GlbSqlDespesa = GlbSqlDespesa & " and cdCategoriaNivel7 =  " & GlbCdCampo
                Case "CDDESPESA"
                    GlbSqlDespesa = GlbSqlDespesa & " and CdDespesa =  " & GlbCdCampo
            End Select
        Loop
        ' The recordset is closed only after the loop because the CDDESPESA case still reads
        ' cdDespesa from the row.
        glbSnapShot.Close()


        ' An empty glbItemSelect skips the loop, so the function returns an empty string and
        ' GlbSqlDespesa holds only the join conditions.
        Return vsql

    End Function

End Module
