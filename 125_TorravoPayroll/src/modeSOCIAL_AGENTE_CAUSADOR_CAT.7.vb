' Adds a fixed batch of code and description rows to the eSOCIAL_AGENTE_CAUSADOR_CAT table, with
' one INSERT statement per row. Each statement is built in the shared glbSQL string and passed to
' supCreateRecordset along with the global database, ODBC and platform settings. The call's
' Boolean result decides whether the run goes on. On the first failure the sub calls subTrataErro,
' then supRollback, then ApplicationExit6, and leaves, so no later row is attempted. Rows go in
' ascending code order, and that order also decides which rows were already sent when a failure
' cuts the batch short.
Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT

    ''' <summary>
    ''' Takes no arguments and returns nothing, so success shows only as the sub reaching End Sub.
    ''' Each of the 29 inserts runs only if the one before it succeeded. glbDatabase,
    ''' glbDataBaseODBC and glbPlataforma are read without any check, so they must already point at
    ''' the target database before this sub is called.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT7()

        ' glbSQL is a global reused by every block. Each block starts with a plain assignment that
        ' overwrites it before appending the VALUES clause. After a failed call it still holds the
        ' failing statement when subTrataErro is called.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Both values are string literals concatenated straight into the SQL with no parameters.
        ' The code is therefore sent as text ('305024700', not a number). A description containing
        ' an apostrophe would have to be written with the quote doubled to keep the statement
        ' valid.
        glbSQL &= " values ('305024700','OSSO - PRODUTO ANIMAL')"
        ' The same argument list is passed for every insert, and only glbSQL changes between
        ' blocks. A False result is the only failure signal checked. No existence check comes
        ' before the insert, so running the sub again sends the same 29 rows again, and whether
        ' that fails depends on the table itself.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            ' The error handler runs first, while glbSQL still holds the failed statement and
            ' before the rollback and exit calls that follow.
            GpSchemaUpgrades.subTrataErro()
            ' supRollback is called only after earlier rows may already have been sent. For
            ' example, a failure on the third row ('305028000') follows two successful inserts, so
            ' those two rows fall within whatever the rollback covers.
            supRollback()
            ' ApplicationExit6 is called last, after the error has been handled and the rollback
            ' requested.
            VB6Methods.ApplicationExit6()
            ' Exit Sub covers the case where control comes back from ApplicationExit6. Without it,
            ' execution would fall through into the next INSERT and the batch would continue after
            ' the rollback.
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305024900','PRODUTO ANIMAL, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Parentheses and commas inside the quoted description are ordinary text to SQL; only the
        ' surrounding single quotes delimit the value.
        glbSQL &= " values ('305028000','MADEIRA (TORO, MADEIRA SERRADA, PRANCHAO, POSTE, BARROTE, RIPA E PRODUTO DE MADEIRA)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305032000','PRODUTO MINERAL METALICO - PRODUTO DE MINERACAO EM BRUTO OU BENEFICIADO, COMO MINERIO E CONCENTRADO DE MINERIO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Descriptions are stored exactly as written, at the length shown. DS_DESCRICAO must be
        ' wide enough for the longest literal in this sub, or the database may reject the row and
        ' send the run down the exit path.
        glbSQL &= " values ('305032500','METAL - INCLUI LIGA FERROSA E NAO FERROSA, TUBO, PLACA, PERFIL, TRILHO, VERGALHAO, ARAME, PORCA, REBITE, PREGO, ETC. INCLUI METAL FUNDI')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305036000','PRODUTO MINERAL NAO METALICO - PRODUTO DE MINERACAO, ESCAVACAO, DESBARRANCAMENTO,ETC., COMO DETRITO, ARGILA, AREIA, CASCALHO, PEDRA, ET')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The codes from '305040100' to '305040900' share the prefix 305040 and step by 50 or 100,
        ' e.g. 305040100, 305040150, 305040200. Because they are inserted in that ascending order,
        ' a failure at '305040450' stops before the gas, coal and coke rows are sent.
        glbSQL &= " values ('305040100','PETROLEO BRUTO, BRUTO REDUZIDO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040150','ASFALTO, ALCATRAO, PICHE')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040200','OLEO COMBUSTIVEL')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040250','PARAFINA, OLEO LUBRIFICANTE E DE CORTE, GRAXAS')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040300','GASOLEO, OLEO DIESEL')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040350','QUEROSENE')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040400','NAFTA E SOLVENTE DE NAFTA (ETER DE PETROLEO, ALCOOL MINERAL, SOLVENTE AROMATICO, ETC.)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040450','GASOLINA (EXCETO QUANDO A OCORRENCIA FOR CAUSADA PREPONDERANTEMENTE POR COMPOSTO DE CHUMBO)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040500','HIDROCARBONETO GASOSO (INCLUI GAS LIQUEFEITO, GAS ENCANADO DE NAFTA, GAS NATURAL)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040600','CARVAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040650','COQUE')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305040700','GAS ENCANADO DE CARVAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Rows whose code ends in 900 and whose description ends in NIC close their prefix group.
        ' The same pattern appears with '305024900' after '305024700' and with '305048900' after
        ' the ceramics rows.
        glbSQL &= " values ('305040900','PRODUTO DE PETROLEO E DE CARVAO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305044000','VIDRARIA, FIBRA DE VIDRO, LAMINA, ETC., EXCETO FRASCO, GARRAFA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' '305048000' is inserted before its narrower entries 305048300 to 305048700, which keeps
        ' the whole batch in ascending code order.
        glbSQL &= " values ('305048000','CERAMICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305048300','TIJOLO E TELHA - CERAMICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305048400','LOUCA DE MESA E OUTROS UTENSILIOS (DE PORCELANA, BARRO,ETC.) - CERAMICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305048500','TUBO, MANILHA - CERAMICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305048600','REVESTIMENTO CERAMICO (AZULEJO, MOSAICO, ETC.) - CERAMICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305048700','LOUCA SANITARIA (PIA, VASO SANITARIO, ETC.) - CERAMICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305048900','CERAMICA, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL &= " values ('305052000','TEXTEIS - INCLUI FIBRAS ANIMAIS APOS O PRIMEIRO DESENGORDURAMENTO E LIMPEZA, FIBRAS VEGETAIS E SINTETICAS (EXCETO VIDRO), FIO, LINHA, T')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The final block repeats the same statement-building, call and failure sequence as every
        ' earlier block.
        glbSQL &= " values ('305056000','PLASTICO - INCLUI PO, FOLHA, TREFILADO, BARRA, PERFIL, ETC., NAO INCLUINDO PRODUTO A SER USADO NO FABRICO DE PLASTICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            ' No Exit Sub is needed here because End Sub follows at once, so a return from
            ' ApplicationExit6 leaves the sub the same way.
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
