' Builds a piece of query text that joins selected code columns into one "@"-delimited key
' expression, driven by a column list stored in the movement parameters. It reads chCotaDespesa
' from ParametrosMovimento through the shared recordset glbSnapShot and stores the trimmed value
' in the global glbItemSelect. It then calls supRetiraRetorno repeatedly, taking one column name
' per call, until that list is used up. glbPlataforma picks the dialect: 1 concatenates raw
' columns, 2 wraps each column in Convert(Varchar, ...), and 3 wraps each in TO_CHAR(...). The
' fragment is only returned as a string and is not executed here.
Partial Module modPROJCORP

    'Cólon DespSec
    Function funMontaInnerCotaDespesaSec() As String
        ' strInner gathers the fragment. If glbPlataforma is not 1, 2 or 3, no branch runs and the
        ' function returns an empty string.
        Dim strInner As String = ""
        Dim strColon As String = Nothing
        ' blnPrimeiro marks the first column appended, so the " & " joiner goes between pieces and
        ' never before the first one.
        Dim blnPrimeiro As Object = True

        ' Only the first row of this parameter table is read, and its chCotaDespesa holds the list
        ' of columns that make up the key.
        glbSQL = "SELECT chCotaDespesa FROM ParametrosMovimento"

        ' If the query fails, the function exits before its result is assigned, so the caller gets
        ' Nothing rather than an empty string.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDaoSnapshot, glbPlataforma) Then
            Exit Function
        End If

        ' An empty parameter table also returns Nothing. The snapshot is closed on both paths,
        ' which frees the shared glbSnapShot for the next supCreateRecordset call.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Exit Function
        Else
            ' glbItemSelect is a module-wide global. This line overwrites whatever it held, and
            ' the token loops below consume it.
            glbItemSelect = Trim(glbSnapShot![ChcotaDespesa].Value)
            glbSnapShot.Close()
        End If

        If glbPlataforma = 1 Then

            ' With no column list configured, the key falls back to a single code column. On
            ' platform 1 this is Despesa.cdDespesa, while platforms 2 and 3 fall back to
            ' DespesaSecundaria.cdDespesaSecundaria.
            If glbItemSelect = "" Then
                strInner = strInner & " Despesa.cdDespesa & ""@"""
            Else
                ' Nothing inside the loop assigns glbItemSelect, so the loop can only end when
                ' supRetiraRetorno shortens it on each call until it becomes empty.
                Do Until glbItemSelect = ""
                    ' strColon receives the next column name taken from the configured list.
                    strColon = supRetiraRetorno
                    If blnPrimeiro Then
                        blnPrimeiro = False
                    Else
                        ' The joiner is appended before the Select Case, once for each token after
                        ' the first.
                        strInner = strInner & " & "
                    End If

                    ' UCase makes the match case-insensitive, so "cdOrgao" and "CDORGAO" map the
                    ' same way. A name that matches no case appends no column.
                    Select Case UCase(strColon)
                        Case "CDORGAO"
                            ' Each piece ends with & "@". The doubled quotes become a single quote
                            ' in the resulting text, so the column values are separated by @ in
                            ' the concatenated key.
                            strInner = strInner & " DespesaSecundaria.cdOrgao & ""@"""
                        Case "CDUNIDADE"
                            strInner = strInner & " DespesaSecundaria.cdUnidade & ""@"""
                        Case "CDFUNCAO"
                            strInner = strInner & " DespesaSecundaria.cdFuncao & ""@"""
                        Case "CDPROGRAMA"
                            strInner = strInner & " DespesaSecundaria.cdPrograma & ""@"""
                        Case "CDSUBPROGRAMA"
                            strInner = strInner & " DespesaSecundaria.cdSubPrograma & ""@"""
                        Case "CDDESTINO"
                            strInner = strInner & " DespesaSecundaria.cdDestino & ""@"""
                        Case "CDPROJETOATIVIDADE"
                            strInner = strInner & " DespesaSecundaria.cdProjetoAtividade & ""@"""
                        Case "CDSUBPROJETOSUBATIVIDADE"
                            strInner = strInner & " DespesaSecundaria.cdSubProjetoSubAtividade & ""@"""
                        Case "CDCATEGORIANIVEL1"
                            strInner = strInner & " DespesaSecundaria.cdCategoriaNivel1 & ""@"""
                        Case "CDCATEGORIANIVEL2"
                            strInner = strInner & " DespesaSecundaria.cdCategoriaNivel2 & ""@"""
                        Case "CDCATEGORIANIVEL3"
                            strInner = strInner & " DespesaSecundaria.cdCategoriaNivel3 & ""@"""
                        Case "CDCATEGORIANIVEL4"
                            strInner = strInner & " DespesaSecundaria.cdCategoriaNivel4 & ""@"""
                        Case "CDCATEGORIANIVEL5"
                            strInner = strInner & " DespesaSecundaria.cdCategoriaNivel5 & ""@"""
                        Case "CDCATEGORIANIVEL6"
                            strInner = strInner & " DespesaSecundaria.cdCategoriaNivel6 & ""@"""
                        Case "CDCATEGORIANIVEL7"
                            strInner = strInner & " DespesaSecundaria.cdCategoriaNivel7 & ""@"""
                        Case "CDDESPESA"
                            ' The list name CDDESPESA maps to the cdDespesaSecundaria column of
                            ' DespesaSecundaria, not to a column named cdDespesa.
                            strInner = strInner & " DespesaSecundaria.cdDespesaSecundaria & ""@"""
                    End Select

                Loop
            End If

        ElseIf glbPlataforma = 2 Then
            If glbItemSelect = "" Then
                ' Platform 2 converts the fallback column to Varchar before concatenating it.
                strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdDespesaSecundaria) & ""@"""
            Else
                ' This is the same token loop as platform 1, but each column is converted to
                ' Varchar before concatenation.
                Do Until glbItemSelect = ""

                    strColon = supRetiraRetorno
                    If blnPrimeiro Then
                        blnPrimeiro = False
                    Else
                        strInner = strInner & " & "
                    End If

                    Select Case UCase(strColon)
                        Case "CDORGAO"
                            ' For example, when supRetiraRetorno yields cdOrgao and then
                            ' cdUnidade, the result is  Convert(Varchar,
                            ' DespesaSecundaria.cdOrgao) & "@" &  Convert(Varchar,
                            ' DespesaSecundaria.cdUnidade) & "@" with a leading space on each
                            ' piece.
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdOrgao) & ""@"""
                        Case "CDUNIDADE"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdUnidade) & ""@"""
                        Case "CDFUNCAO"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdFuncao) & ""@"""
                        Case "CDPROGRAMA"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdPrograma) & ""@"""
                        Case "CDSUBPROGRAMA"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdSubPrograma) & ""@"""
                        Case "CDDESTINO"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdDestino) & ""@"""
                        Case "CDPROJETOATIVIDADE"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdProjetoAtividade) & ""@"""
                        Case "CDSUBPROJETOSUBATIVIDADE"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdSubProjetoSubAtividade) & ""@"""
                        Case "CDCATEGORIANIVEL1"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdCategoriaNivel1) & ""@"""
                        Case "CDCATEGORIANIVEL2"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdCategoriaNivel2) & ""@"""
                        Case "CDCATEGORIANIVEL3"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdCategoriaNivel3) & ""@"""
                        Case "CDCATEGORIANIVEL4"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdCategoriaNivel4) & ""@"""
                        Case "CDCATEGORIANIVEL5"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdCategoriaNivel5) & ""@"""
                        Case "CDCATEGORIANIVEL6"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdCategoriaNivel6) & ""@"""
                        Case "CDCATEGORIANIVEL7"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdCategoriaNivel7) & ""@"""
                        Case "CDDESPESA"
                            strInner = strInner & " Convert(Varchar, DespesaSecundaria.cdDespesaSecundaria) & ""@"""
                    End Select

                Loop
            End If
        ElseIf glbPlataforma = 3 Then
            If glbItemSelect = "" Then
                ' Platform 3 uses TO_CHAR for the same conversion, and its fallback column matches
                ' platform 2.
                strInner = strInner & " TO_CHAR(DespesaSecundaria.cdDespesaSecundaria) & ""@"""
            Else
                ' This loop mirrors the platform 2 loop token for token; only the conversion
                ' wrapper differs.
                Do Until glbItemSelect = ""
                    strColon = supRetiraRetorno
                    If blnPrimeiro Then
                        blnPrimeiro = False
                    Else
                        strInner = strInner & " & "
                    End If

                    Select Case UCase(strColon)
                        Case "CDORGAO"
                            ' With the same two tokens, cdOrgao and cdUnidade, this branch yields
                            ' TO_CHAR(DespesaSecundaria.cdOrgao) & "@" &
                            ' TO_CHAR(DespesaSecundaria.cdUnidade) & "@".
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdOrgao) & ""@"""
                        Case "CDUNIDADE"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdUnidade) & ""@"""
                        Case "CDFUNCAO"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdFuncao) & ""@"""
                        Case "CDPROGRAMA"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdPrograma) & ""@"""
                        Case "CDSUBPROGRAMA"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdSubPrograma) & ""@"""
                        Case "CDDESTINO"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdDestino) & ""@"""
                        Case "CDPROJETOATIVIDADE"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdProjetoAtividade) & ""@"""
                        Case "CDSUBPROJETOSUBATIVIDADE"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdSubProjetoSubAtividade) & ""@"""
                        Case "CDCATEGORIANIVEL1"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdCategoriaNivel1) & ""@"""
                        Case "CDCATEGORIANIVEL2"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdCategoriaNivel2) & ""@"""
                        Case "CDCATEGORIANIVEL3"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdCategoriaNivel3) & ""@"""
                        Case "CDCATEGORIANIVEL4"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdCategoriaNivel4) & ""@"""
                        Case "CDCATEGORIANIVEL5"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdCategoriaNivel5) & ""@"""
                        Case "CDCATEGORIANIVEL6"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdCategoriaNivel6) & ""@"""
                        Case "CDCATEGORIANIVEL7"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdCategoriaNivel7) & ""@"""
                        Case "CDDESPESA"
                            strInner = strInner & " TO_CHAR(DespesaSecundaria.cdDespesaSecundaria) & ""@"""
                    End Select
                Loop

            End If

        End If

        ' This line runs only after the parameter row was read. By then glbItemSelect has been
        ' emptied by the loop, or it was already empty.
        funMontaInnerCotaDespesaSec = strInner

    End Function


End Module
