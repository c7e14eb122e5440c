' Rebuilds seven weight columns in the AV_ tables of the company database as DOUBLE while keeping
' their values, by copying each through a temporary column. One routine repeats the same six-step
' pattern per column: add Work, copy the column into Work, call supTrataDependenciaTabela, drop
' the column, re-add it as DOUBLE, copy Work back and drop Work. Every statement is placed in the
' shared global glbSQL and run through supCreateRecordset against the same global connection
' values: glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma. When glbPlataforma is 1,
' the DAO TableDefs collection is refreshed after schema changes so later statements see the new
' layout.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Public Module modVersaoTempAposUnificacao
    ''' <summary>
    ''' Must run with the global connection already open, because every step reads
    ''' glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma directly. Tables are handled
    ''' strictly in sequence, and each column's data lives only in Work between its drop and its
    ''' re-add. If the routine stops partway, a column may exist empty while its values sit in Work.
    ''' Example: a row with nrPeso 3.5 gets Work 3.5, then its nrPeso is dropped and re-added empty,
    ''' then it gets nrPeso 3.5 again, and then Work is dropped.
    ''' </summary>
    Public Sub AlteraCamponrPeso()
        'APRAISAL - Campo nrPeso
        glbSQL = "ALTER TABLE AV_Alternativa ADD COLUMN Work DOUBLE"
        ' When glbPlataforma is 1, the DAO table definitions are refreshed after adding the
        ' column. Then the cached schema includes Work before it is written.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' This refresh runs whatever the ADD returned, so on the DAO platform the UPDATE below
        ' always follows a fresh schema read.
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' The copy has to finish before nrPeso is dropped, because Work is the only place the
        ' values survive. A Null nrPeso stays Null in Work.
        glbSQL = "UPDATE AV_Alternativa set Work = nrPeso"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' Called for the table and column just before the column is dropped, with 2 as its last
        ' argument. The same call precedes every drop of an original column, but none of the drops
        ' of Work.
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Alternativa", "nrPeso", 2)
        ' Dropping the column throws away both its old type and its values. Only the copy in Work
        ' keeps the data.
        glbSQL = "ALTER TABLE AV_Alternativa Drop COLUMN nrPeso"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' The column is re-added with its original name but as DOUBLE, and every row starts empty
        ' until the copy back.
        glbSQL = "ALTER TABLE AV_Alternativa ADD COLUMN nrPeso DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' Refreshing again on the DAO platform makes the re-added nrPeso visible before the UPDATE
        ' writes to it.
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Restores every row's value from Work into the new DOUBLE column. A value held in Work is
        ' stored as a double, so 3 becomes 3.0.
        glbSQL = "UPDATE AV_Alternativa set nrPeso = Work"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' Removing Work here frees the name for the AV_Fator pass that follows. A second ADD of
        ' Work on the same table would not find it free.
        glbSQL = "ALTER TABLE AV_Alternativa DROP COLUMN Work"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' AV_Fator repeats the AV_Alternativa sequence step for step, again on a column named
        ' nrPeso.
        glbSQL = "ALTER TABLE AV_Fator ADD COLUMN Work DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Whatever the UPDATE returns, the routine goes on, so the drop below runs even if this
        ' copy did not.
        glbSQL = "UPDATE AV_Fator set Work = nrPeso"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' As with every original column, this call comes after the copy into Work and before the
        ' drop.
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Fator", "nrPeso", 2)
        glbSQL = "ALTER TABLE AV_Fator Drop COLUMN nrPeso"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Re-adds nrPeso to AV_Fator as DOUBLE, so every row is empty until the copy from Work.
        glbSQL = "ALTER TABLE AV_Fator ADD COLUMN nrPeso DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Copies the saved values back row by row. Work is still present at this point and is
        ' dropped only after this step.
        glbSQL = "UPDATE AV_Fator set nrPeso = Work"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        glbSQL = "ALTER TABLE AV_Fator DROP COLUMN Work"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' AV_FatorCargo follows the same pattern, but the column it converts is nrPesoFator, not
        ' nrPeso.
        glbSQL = "ALTER TABLE AV_FatorCargo ADD COLUMN Work DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Saves nrPesoFator in Work, because the next steps drop that column and create it again.
        glbSQL = "UPDATE AV_FatorCargo set Work = nrPesoFator"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' The column argument here is nrPesoFator, to match the column dropped next.
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_FatorCargo", "nrPesoFator", 2)
        glbSQL = "ALTER TABLE AV_FatorCargo Drop COLUMN nrPesoFator"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Re-adds nrPesoFator as DOUBLE under its original name, so any queries using that name
        ' still find the column.
        glbSQL = "ALTER TABLE AV_FatorCargo ADD COLUMN nrPesoFator DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Restores the values saved before the drop into the re-created nrPesoFator.
        glbSQL = "UPDATE AV_FatorCargo set nrPesoFator = Work"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        glbSQL = "ALTER TABLE AV_FatorCargo DROP COLUMN Work"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' AV_Questao takes the same steps for its nrPeso column.
        glbSQL = "ALTER TABLE AV_Questao ADD COLUMN Work DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        glbSQL = "UPDATE AV_Questao set Work = nrPeso"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' Comes after AV_Questao's values are copied and before its nrPeso column is removed.
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Questao", "nrPeso", 2)
        glbSQL = "ALTER TABLE AV_Questao Drop COLUMN nrPeso"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        glbSQL = "ALTER TABLE AV_Questao ADD COLUMN nrPeso DOUBLE"
        ' The new DOUBLE nrPeso starts empty on every AV_Questao row until the UPDATE from Work
        ' below.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        glbSQL = "UPDATE AV_Questao set nrPeso = Work"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' Dropping Work from AV_Questao ends that table's pass and leaves the schema with the
        ' re-created nrPeso only.
        glbSQL = "ALTER TABLE AV_Questao DROP COLUMN Work"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' AV_Resposta has three columns to convert: nrPesoFator, nrPesoQuestao and
        ' nrPesoAlternativa. They are done one at a time, each through its own add-and-drop of
        ' Work.
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN Work DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' This first AV_Resposta pass saves nrPesoFator in Work.
        glbSQL = "UPDATE AV_Resposta set Work = nrPesoFator"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' The call names nrPesoFator on AV_Resposta, and the drop that follows removes that
        ' column.
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Resposta", "nrPesoFator", 2)
        glbSQL = "ALTER TABLE AV_Resposta Drop COLUMN nrPesoFator "
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Re-creates nrPesoFator on AV_Resposta as DOUBLE, empty until the copy back.
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN nrPesoFator DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        glbSQL = "UPDATE AV_Resposta set nrPesoFator = Work"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' Work must be gone before the second AV_Resposta pass adds it again for nrPesoQuestao.
        glbSQL = "ALTER TABLE AV_Resposta DROP COLUMN Work"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If


        ' The second AV_Resposta pass uses Work again, now for nrPesoQuestao. This only works
        ' because the previous pass already dropped Work.
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN Work DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Saves nrPesoQuestao before it is dropped. The nrPesoFator values restored earlier are
        ' not affected by this pass.
        glbSQL = "UPDATE AV_Resposta set Work = nrPesoQuestao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' The call is made for nrPesoQuestao right before that column's drop.
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Resposta", "nrPesoQuestao", 2)
        glbSQL = "ALTER TABLE AV_Resposta Drop COLUMN nrPesoQuestao "
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Re-adds nrPesoQuestao as DOUBLE, which leaves it empty on every row until the UPDATE
        ' below.
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN nrPesoQuestao DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Copies the saved nrPesoQuestao values back, so every AV_Resposta row keeps its value.
        glbSQL = "UPDATE AV_Resposta set nrPesoQuestao = Work"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' Dropping Work clears the name again for the last pass, on nrPesoAlternativa.
        glbSQL = "ALTER TABLE AV_Resposta DROP COLUMN Work"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The third and last AV_Resposta pass reuses Work for nrPesoAlternativa.
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN Work DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Saves nrPesoAlternativa in Work while the column is rebuilt.
        glbSQL = "UPDATE AV_Resposta set Work = nrPesoAlternativa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' The call covers nrPesoAlternativa before the column's drop, as in every earlier pass.
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Resposta", "nrPesoAlternativa", 2)
        glbSQL = "ALTER TABLE AV_Resposta Drop COLUMN nrPesoAlternativa "
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Re-creates nrPesoAlternativa as DOUBLE, the last of the seven columns rebuilt in this
        ' routine.
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN nrPesoAlternativa DOUBLE"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Restores the last column's values from Work, so every row's weight is back in place.
        glbSQL = "UPDATE AV_Resposta set nrPesoAlternativa = Work"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            'Nothing
        End If
        ' Dropping Work here leaves AV_Resposta without the scratch column, with all three columns
        ' re-created as DOUBLE.
        glbSQL = "ALTER TABLE AV_Resposta DROP COLUMN Work"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub

End Module
