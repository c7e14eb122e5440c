' Rebuilds the cdChave key of SEFIP rows and adds two settings columns to the company database
' when an audit finds them missing. AtualizaSEFIPChaves updates SEFIPMovimento first and then
' SEFIPHistorico, one row at a time. The two column routines each check with AuditaBaseDados,
' issue an ALTER TABLE, and then set every existing Null in the new column to a default: 0 for
' inMediaAbonoSeparado and 'N' for inMediaMesFerias. When glbPlataforma is 1, a successful ALTER
' is followed by refreshing glbDatabase.TableDefs, so the next audit sees the new column. A failed
' statement writes the SQL and the error text to locFile and sets glbRelatorioCancelado, and the
' routine carries on. All of this code builds its statements in the shared glbSQL global.
Imports SULibrary
Imports VBLibrary

Partial Module AccountingFieldSetup

    ''' <summary>
    ''' Returns True only when every UPDATE in both tables succeeds, and False if either SELECT or
    ''' any UPDATE fails. Each row is located by its own identifying columns, including its current
    ''' cdChave, so only that row is rewritten. Its new key is a prefix of cdRegistro whose length
    ''' grows with the record type. Embedded double quotes are doubled to fit the quoted SQL
    ''' literal. dtCompetencia is formatted as mm/dd/yyyy and placed between # delimiters.
    ''' </summary>
    Private Function AtualizaSEFIPChaves() As Boolean

        ' One recordset is reused for both tables. It is closed after the SEFIPMovimento loop and
        ' then reopened on SEFIPHistorico.
        Dim rsSEFIP As DAORecordset

102:    glbSQL = "SELECT * FROM  SEFIPMovimento WHERE tpRegistro IN (10,12,20,21,30,32)"
104:    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTypeRecordset, glbPlataforma, rsSEFIP) Then

106:        While Not rsSEFIP.EOF
108:            glbSQL = "UPDATE SEFIPMovimento SET"
110:            Select Case rsSEFIP("tpRegistro").Value
                    ' The two Mid calls cover positions 3 through 17 of cdRegistro, so the key is
                    ' 15 characters. Types 20, 21 and 30 also append positions 18 through 32, for
                    ' 30 characters in all. Type 32 further appends positions 124 through 133, for
                    ' 40 characters. The SELECT only returns types 10, 12, 20, 21, 30 and 32, so
                    ' one of these cases always applies.
                    Case 10, 12
112:                    glbSQL = glbSQL & " cdChave = """ & Replace(Mid(rsSEFIP("cdRegistro").Value, 3, 1) & Mid(rsSEFIP("cdRegistro").Value, 4, 14), """", """""") & """"
114:                Case 20, 21, 30
116:                    glbSQL = glbSQL & " cdChave = """ & Replace(Mid(rsSEFIP("cdRegistro").Value, 3, 1) & Mid(rsSEFIP("cdRegistro").Value, 4, 14) & Mid(rsSEFIP("cdRegistro").Value, 18, 1) & Mid(rsSEFIP("cdRegistro").Value, 19, 14), """", """""") & """"
118:                Case 32
120:                    glbSQL = glbSQL & " cdChave = """ & Replace(Mid(rsSEFIP("cdRegistro").Value, 3, 1) & Mid(rsSEFIP("cdRegistro").Value, 4, 14) & Mid(rsSEFIP("cdRegistro").Value, 18, 1) & Mid(rsSEFIP("cdRegistro").Value, 19, 14) & Mid(rsSEFIP("cdRegistro").Value, 124, 2) & Mid(rsSEFIP("cdRegistro").Value, 126, 8), """", """""") & """"
                End Select
122:            glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6(rsSEFIP("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
124:            glbSQL = glbSQL & " AND cdMatricula = " & rsSEFIP("cdMatricula").Value
126:            glbSQL = glbSQL & " AND sqContrato = " & rsSEFIP("Sqcontrato").Value
128:            glbSQL = glbSQL & " AND cdlayout = " & rsSEFIP("cdLayout").Value
130:            glbSQL = glbSQL & " AND tpRegistro = " & rsSEFIP("tpRegistro").Value
132:            glbSQL = glbSQL & " AND cdModalidade = " & rsSEFIP("cdModalidade").Value
134:            glbSQL = glbSQL & " AND inCompetencia13 = " & rsSEFIP("inCompetencia13").Value
136:            glbSQL = glbSQL & " AND cdChave = """ & Replace(rsSEFIP("cdChave").Value & "", """", """""") & """"
138:            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTypeDatabase, glbPlataforma) = False Then
                    ' Stops at the first failed update and leaves the result False. The remaining
                    ' SEFIPMovimento rows and the whole SEFIPHistorico pass are then not
                    ' processed.
                    Exit Function
                End If
140:            rsSEFIP.MoveNext()
            End While

142:        rsSEFIP.Close()

144:        glbSQL = "SELECT * FROM  SEFIPHistorico WHERE tpRegistro IN (10,12,20,21,30,32)"
146:        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTypeRecordset, glbPlataforma, rsSEFIP) Then

148:            While Not rsSEFIP.EOF
150:                glbSQL = "UPDATE SEFIPHistorico SET"
152:                Select Case rsSEFIP("tpRegistro").Value
                        ' Uses the same key layout as the SEFIPMovimento pass above, so rows in
                        ' both tables with equal cdRegistro prefixes end up with equal cdChave
                        ' values.
                        Case 10, 12
154:                        glbSQL = glbSQL & " cdChave = """ & Replace(Mid(rsSEFIP("cdRegistro").Value, 3, 1) & Mid(rsSEFIP("cdRegistro").Value, 4, 14), """", """""") & """"
156:                    Case 20, 21, 30
158:                        glbSQL = glbSQL & " cdChave = """ & Replace(Mid(rsSEFIP("cdRegistro").Value, 3, 1) & Mid(rsSEFIP("cdRegistro").Value, 4, 14) & Mid(rsSEFIP("cdRegistro").Value, 18, 1) & Mid(rsSEFIP("cdRegistro").Value, 19, 14), """", """""") & """"
160:                    Case 32
162:                        glbSQL = glbSQL & " cdChave = """ & Replace(Mid(rsSEFIP("cdRegistro").Value, 3, 1) & Mid(rsSEFIP("cdRegistro").Value, 4, 14) & Mid(rsSEFIP("cdRegistro").Value, 18, 1) & Mid(rsSEFIP("cdRegistro").Value, 19, 14) & Mid(rsSEFIP("cdRegistro").Value, 124, 2) & Mid(rsSEFIP("cdRegistro").Value, 126, 8), """", """""") & """"
                    End Select
164:                glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6(rsSEFIP("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
166:                glbSQL = glbSQL & " AND cdMatricula = " & rsSEFIP("cdMatricula").Value
168:                glbSQL = glbSQL & " AND sqContrato = " & rsSEFIP("Sqcontrato").Value
170:                glbSQL = glbSQL & " AND cdlayout = " & rsSEFIP("cdLayout").Value
172:                glbSQL = glbSQL & " AND tpRegistro = " & rsSEFIP("tpRegistro").Value
174:                glbSQL = glbSQL & " AND cdModalidade = " & rsSEFIP("cdModalidade").Value
176:                glbSQL = glbSQL & " AND inCompetencia13 = " & rsSEFIP("inCompetencia13").Value
178:                glbSQL = glbSQL & " AND cdChave = """ & Replace(rsSEFIP("cdChave").Value & "", """", """""") & """"
180:                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTypeDatabase, glbPlataforma) = False Then
                        ' A failure here still returns False, even though SEFIPMovimento has
                        ' already been fully processed. Rows of SEFIPHistorico after the failing
                        ' one keep their old key.
                        Exit Function
                    End If
182:                rsSEFIP.MoveNext()
                End While

184:            rsSEFIP.Close()
186:            AtualizaSEFIPChaves = True

            End If

        End If

    End Function

    ' Melhoria://GP-4867 Incluido campo para carregar o parametro que controle a MediaAbonoSeparado
    Public Sub AtualizaTabelaPeriodoConcessao_5060100()

102:    If AuditaBaseDados("GP", "PeriodoConcessao", "inMediaAbonoSeparado", " ", 0) = False Then

104:        glbSQL = "ALTER TABLE PeriodoConcessao ADD COLUMN inMediaAbonoSeparado SMALLINT"

106:        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTypeDatabase, glbPlataforma) = False Then
108:            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
110:            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
112:            glbRelatorioCancelado = True
            Else
                'Atualiza coleção de tabelas para a próxima chamada do AuditaBaseDados
114:            If glbPlataforma = 1 Then
116:                glbDatabase.TableDefs.Refresh()
                End If
            End If

118:        glbSQL = "UPDATE PeriodoConcessao SET inMediaAbonoSeparado = 0 WHERE inMediaAbonoSeparado is Null"

120:        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTypeDatabase, glbPlataforma) = False Then
122:            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
124:            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
126:            glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ' :h// GP-5333 - Incluir campo inMediaMesFerias
    Public Sub AtualizaTipoMediaIncidencia_5060100()

102:    If AuditaBaseDados("GP", "TipoMediaIncidencia", "inMediaMesFerias", " ", 0) = False Then

104:        If glbPlataforma = 1 Then
106:            glbSQL = "ALTER TABLE TipoMediaIncidencia ADD COLUMN inMediaMesFerias text(1)"
            Else
108:            glbSQL = "ALTER TABLE TipoMediaIncidencia ADD inMediaMesFerias text(1)"
            End If

110:        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTypeDatabase, glbPlataforma) = False Then
112:            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
114:            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
116:            glbRelatorioCancelado = True
            Else
                'Atualiza coleção de tabelas para a próxima chamada do AuditaBaseDados
118:            If glbPlataforma = 1 Then
120:                glbDatabase.TableDefs.Refresh()
                End If
            End If

122:        glbSQL = "UPDATE TipoMediaIncidencia SET inMediaMesFerias = 'N' WHERE inMediaMesFerias is Null"

124:        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTypeDatabase, glbPlataforma) = False Then
126:            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
128:            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
130:            glbRelatorioCancelado = True
            End If

        End If

    End Sub

End Module
