' Upgrades a company payroll database's schema and seed data, one public routine per step, with
' AtualizaVersao5050500 calling the other steps in a fixed order and then recording version
' 5050500. Each step builds SQL text in the shared glbSQL and runs it through supCreateRecordset
' against glbDataBaseEmpresa and glbDatabaseEmpresaODBC, choosing DDL syntax by glbPlataforma.
' Most steps first ask AuditaBaseDados whether a table or column is present and create it only
' when the answer is False, so a database that already has part of the upgrade gets only what is
' missing. On failure most steps write the statement and the error text to locFile, set the shared
' glbRelatorioCancelado flag and carry on. CriaTabelasSEFIP reads that flag to decide whether to
' roll back the SEFIP layout seed.
Imports SULibrary
Imports VBLibrary

Module PayrollSchemaUpgrade2
    ''' <summary>
    ''' Seeds SEFIPLayout with the field map for layout 1. Each row holds a record type
    ''' (tpRegistro), a field number, a description, 1-based inclusive start and end columns, a
    ''' width, a type letter and cdRegra. The record types are interleaved and not in key order,
    ''' which does no harm because every (cdLayout, tpRegistro, cdCampo) triple appears once. The
    ''' primary key that CriaTabelasSEFIP adds would reject a second copy of any row, so this
    ''' routine only suits an empty table. That is the only place it is called from.
    ''' </summary>
    Public Sub AtualizaSEFIPLayout()
        ' Fields 1 to 9 of record type 32 match fields 1 to 9 of record type 30, which are
        ' inserted near the end of this routine, in description, columns, width and type letter.
        ' Only tpRegistro tells the two sets apart.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,1,'Tipo de Registro',1,2,2,'N',0)"
        ' When supCreateRecordset returns False, the statement and the Err number and text at that
        ' point are appended to locFile and glbRelatorioCancelado is raised. The routine then goes
        ' on to the next row rather than leaving, so every row is attempted even after one fails.
        ' Every insert below follows this same pattern.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Single-column fields such as this one sit between wider ones. The layout runs 1-2, 3,
        ' 4-17, 18 and then 19-32, with no gaps or overlaps in columns.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Positions are 1-based and inclusive, so for most rows PosFim = PosIni + Tamanho - 1.
        ' Here that is 4 + 14 - 1 = 17, and the next field starts at 18.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,4,'Tipo de Inscrição do Tomador',18,18,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,5,'Inscrição do Tomador',19,32,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Pis/Pasep takes columns 33 to 43, which is 11 columns (33 + 11 - 1 = 43), and is typed
        ' 'N' like the other identifiers.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,6,'Pis/Pasep',33,43,11,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The type letter 'D' is used on the fields described as dates. The full dates in records
        ' 30 and 32 take 8 columns (44 to 51 here), while the competência field of record type 0
        ' is given only 6.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,7,'Data de Admissão',44,51,8,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The 2-column worker category at 52-53 closes the gap between the admission date and the
        ' name that starts at column 54.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,8,'Categoria do Trabalhador',52,53,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The worker name takes columns 54 to 123 (54 + 70 - 1 = 123). It is the last field that
        ' record types 30 and 32 share, and both continue at column 124 with different content.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,9,'Nome do Trabalhador',54,123,70,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' From field 10 on, these rows carry tpRegistro 30, not 32. They are the tail of record
        ' type 30, covering columns 124 to 360, and sit here between the two groups of type 32
        ' rows. The head of type 30 is inserted near the end of the routine.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,10,'Matrícula do Empregado',124,134,11,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Employee number 124-134 (11 columns), CTPS number 135-141 (7) and CTPS series 142-146
        ' (5) follow one another without gaps.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,11,'Número da CTPS',135,141,7,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,12,'Série da CTPS',142,146,5,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The two 8-column dates here, 147-154 and 155-162, are laid end to end. They are followed
        ' by a 5-column CBO field typed 'A' rather than 'N' (163 + 5 - 1 = 167).
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,13,'Data de Opção do FGTS',147,154,8,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,14,'Data de Nascimento',155,162,8,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,15,'CBO',163,167,5,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' This is the only row in the routine whose cdRegra is not 0. The value is stored exactly
        ' as given and is not interpreted anywhere in this routine.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,16,'Remuneração sem 13º',168,182,15,'V',1)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The amount fields typed 'V' in record type 30 are each 15 columns wide. The first two
        ' sit back to back at 168-182 and 183-197.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,17,'Remuneração 13º',183,197,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Two 2-column 'N' fields at 198-199 and 200-201 separate the first pair of amounts from
        ' the next four.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,18,'Classe de Contribuição',198,199,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,19,'Ocorrência(Exposição a Agente Nocivo)',200,201,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The remaining four 15-column amounts run without gaps: 202-216, 217-231, 232-246 and
        ' 247-261 (247 + 15 - 1 = 261).
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,20,'Valor Descontado do Segurado',202,216,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,21,'Remuneração Base de Cálculo da Contribuição Previdenciária',217,231,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,22,'Base de Cálculo 13º Salário - Referente à Competência de Movimento',232,246,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,23,'Base de Cálculo 13º Salário - Referente a GPS da Competência 13',247,261,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The filler for record type 30 starts at 262 and runs to 359. That leaves column 360 for
        ' the end-of-line field that closes every record type in this layout.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,24,'Brancos',262,359,15,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Each of the four record types (0, 10, 30 and 32) ends with a one-column field at 360, so
        ' each record type's fields span columns 1 to 360.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,25,'Final de Linha',360,360,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Record type 0 begins here with 26 fields. After the 2-column record type comes a
        ' 51-column blank run (3 + 51 - 1 = 53). The single-column remittance and inscrição-type
        ' indicators at 54 and 55 follow, and the responsible party's data starts at 56.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,1,'Tipo de Registro',1,2,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,2,'Brancos',3,53,51,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' A one-column 'N' indicator at 54 is the first non-blank field after the leading blank
        ' run.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,3,'Tipo de Remessa',54,54,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,4,'Tipo de Inscrição do Responsável',55,55,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The 14-column inscrição fields all use the 'N' type letter. These are the company and
        ' tomador in records 30 and 32, the responsible party here, and the payroll supplier at
        ' 328-341.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,5,'Inscrição do Resposável',56,69,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Responsible name 70-99 (30 columns) and contact name 100-119 (20 columns) are both typed
        ' 'A' and placed end to end.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,6,'Nome do Responsável',70,99,30,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,7,'Nome da Pessoa de Ciontato',100,119,20,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The address runs as street 120-169 (50 columns), district 170-189 (20) and postal code
        ' 190-197 (8, typed 'N'). The city follows at 198-217 (20) and the 2-column state at
        ' 218-219.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,8,'Logradouro',120,169,50,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,9,'Bairro',170,189,20,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,10,'CEP',190,197,8,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,11,'Cidade',198,217,20,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,12,'Unidade da Federação',218,219,2,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Phone 220-231 (12 columns, 'N') is followed by a 60-column 'A' contact field at 232-291
        ' (232 + 60 - 1 = 291).
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,13,'Telefone de Contato',220,231,12,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,14,'Endereço Internet de Contato',232,291,60,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Competência is typed 'D' but has only 6 columns (292 to 297). That is two fewer than the
        ' 8-column dates in the same record at 303-310 and 312-319.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,15,'Competência',292,297,6,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Collection code 298-300 (3 columns) is followed by three single-column indicators and
        ' dates alternating from 301 to 319.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,16,'Código de Recolhimento',298,300,3,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,17,'Indicador de Recolhimento FGTS',301,301,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Single-column fields at 301, 302 and 311 sit between the two 8-column dates, so 303-310
        ' and 312-319 are each preceded by a one-column indicator.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,18,'Modalidade do Arquivo',302,302,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,19,'Data de Recolhimento do FGTS',303,310,8,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,20,'Indicador de Recolhimento da Previdência Social',311,311,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,21,'Data de Recolhimento da Previdência Social',312,319,8,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The 7-column index at 320-326 is typed 'N' like the other numeric fields in this record.
        ' No separate decimal position is stored in the row.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,22,'Índice de Recolhimento em Atraso da Previdência Social',320,326,7,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Supplier inscrição type at 327 and supplier inscrição at 328-341 (328 + 14 - 1 = 341)
        ' repeat the type-then-number pattern used for the company and responsible party.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,23,'Tipo de Inscrição do Fornecedor da Folha de Pagamento',327,327,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,24,'Inscrição do Fornecedor da Folha de Pagamento',328,341,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' This is the closing filler: 342 + 18 - 1 = 359, which brings record type 0 up to the
        ' end-of-line column.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,25,'Brancos',342,359,18,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,0,26,'Final de Linha',360,360,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Record type 10 begins here with 32 fields. They cover company identification, address,
        ' codes, totals and bank data, and again end at column 360.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,1,'Tipo de Registro',1,2,3,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' A 36-column 'N' block of zeros at 18-53 separates the company inscrição from the company
        ' name. As a result the name starts at column 54 in this record, just as the worker name
        ' does in types 30 and 32.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,4,'Zeros',18,53,36,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The company name is 40 columns wide (54 to 93). The street that follows is 50 columns
        ' wide (94 + 50 - 1 = 143), the same width as in record type 0.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,5,'Nome da Empresa',54,93,40,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,6,'Logradouro',94,143,50,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,7,'Bairro',144,163,20,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' Postal code 164-171 (8 columns, 'N') and city 172-191 (20, 'A') keep the same widths as
        ' in record type 0 but start 26 columns earlier.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,8,'CEP',164,171,8,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,9,'Cidade',172,191,20,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,10,'Unidade da Federação',192,193,2,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,11,'Telefone',194,205,12,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The two change indicators, at 206 and 214, are single 'A' columns. Each one follows the
        ' field it refers to: the address block that ends with the phone at 205, and CNAE at
        ' 207-213.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,12,'Indicador de Alteração de Endereço',206,206,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,13,'CNAE Fiscal',207,213,7,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,14,'Indicador de Alteração do CNAE Fiscal',214,214,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' From 215 to 234 the record holds a run of short 'N' codes: 2, 1, 1, 3, 4, 4 and 5
        ' columns wide (215-216, 217, 218, 219-221, 222-225, 226-229 and 230-234).
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,15,'Aliíquota RAT',215,216,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,16,'Código de Centralização',217,217,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,17,'Simples',218,218,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,18,'FPAS',219,221,3,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,19,'Código de Outras Entidades',222,225,4,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,20,'Código de Pagamento GPS',226,229,4,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,21,'Percentual de Isenção de Filantropia',230,234,5,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The three 15-column amounts are laid end to end: 235-249, 250-264 and 265-279 (265 + 15
        ' - 1 = 279).
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,22,'Salário-Família',235,249,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,23,'Salário-Maternidade',250,264,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,24,'Contribuição Descontada do Empregado Referente à Competência 13',265,279,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' A one-column sign indicator at 280 sits in front of the 14-column amount at 281-294 (281
        ' + 14 - 1 = 294). Together the sign and the amount take the same 15 columns the other
        ' amounts use.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,25,'Indicador de Valor Negativo ou Positivo',280,280,1,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,26,'Valor Devido à Previdência Social Referente à Competência 13',281,294,14,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The bank data fills 295 to 310: a 3-column bank, a 4-column branch and a 9-column
        ' account. The account is typed 'A', unlike the other two.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,27,'Banco',295,297,3,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,28,'Agência',298,301,4,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,29,'Conta Corrente',302,310,9,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' A 45-column 'V' run of zeros (311 to 355) and a 4-column blank run (356 to 359) pad
        ' record type 10 up to column 359.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,30,'Zeros',311,355,45,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,31,'Brancos',356,359,4,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,10,32,'Final de Linha',360,360,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' This is the head of record type 30. These nine rows repeat the first nine type 32 rows
        ' except for tpRegistro, which is why inserting both sets does not clash under the
        ' (cdlayout, tpRegistro, cdCampo) key.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,1,'Tipo de Registro',1,2,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,4,'Tipo de Inscrição do Tomador',18,18,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,5,'Inscrição do Tomador',19,32,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,6,'Pis/Pasep',33,43,11,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' As in record type 32, the admission date is an 8-column 'D' field at 44-51. The shared
        ' section ends with the 70-column name at 54-123.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,7,'Data de Admissão',44,51,8,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,8,'Categoria do Trabalhador',52,53,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,30,9,'Nome do Trabalhador',54,123,70,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' This is the tail of record type 32. Movement code, movement date and an FGTS indicator
        ' fill columns 124 to 134. A single 225-column blank run follows (135 + 225 - 1 = 359),
        ' then the end-of-line field.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,10,'Código de Movimentação',124,125,2,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        ' The movement date is another 8-column 'D' field, at 126 to 133, right after the 2-column
        ' movement code at 124-125.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,11,'Data de Movimentação',126,133,8,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,12,'Indicativo de Recolhimento do FGTS',134,134,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,13,'Brancos',135,359,225,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL + " VALUES (1,32,14,'Final de Lihha',360,360,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End Sub
    ''' <summary>
    ''' Removes verbas 1021, 1022 and 1023 from VerbaTipoProcesso. When any FichaFinanceira entry
    ''' for them has a competência before the cutoff date in the queries, those entries are deleted
    ''' too. Unlike the other steps, a failure here exits at once without writing to locFile or
    ''' setting glbRelatorioCancelado, so the upgrade carries on as if this step had succeeded.
    ''' </summary>
    Public Sub ExcluiVerbasnaFicha_5050500()
        glbSQL = "Delete * from VerbaTipoProcesso"
        glbSQL = glbSQL & " where cdVerba in(1021,1022,1023)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Sub
        End If
        ' TOP 1 is enough because the query only has to show whether a matching row exists. The
        ' result is read from the shared glbSnapShot below.
        glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
        glbSQL = glbSQL & " and cdVerba in(1021,1022,1023)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            Exit Sub
        End If
        ' glbSnapShot is closed on both branches before anything else runs, so the shared snapshot
        ' is released whether or not the delete is needed.
        If glbSnapShot.EOF = False Then
            glbSnapShot.Close()
            glbSQL = "delete * from FichaFinanceira"
            glbSQL = glbSQL & " where dtCompetencia < #01/01/2005#"
            ' The delete repeats the probe's date and verba filter, written with OR instead of IN.
            ' Both filters select the same rows.
            glbSQL = glbSQL & " and (cdVerba = 1021 Or cdVerba = 1022 or cdVerba = 1023)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                Exit Sub
            End If
        Else
            glbSnapShot.Close()
        End If

    End Sub
    ''' <summary>
    ''' Creates SEFIPMovimento, SEFIPHistorico and SEFIPLayout when AuditaBaseDados reports them
    ''' absent, gives each a composite primary key, and seeds SEFIPLayout. Tables that already exist
    ''' are left untouched, so a rerun adds only what is missing. Only the SEFIPLayout block is
    ''' wrapped in supBeginTrans and supCommitTrans; the other two tables are created outside any
    ''' transaction started here.
    ''' </summary>
    Public Sub CriaTabelasSEFIP()

        ' Here AuditaBaseDados is called with blank column arguments, while the column-adding
        ' steps pass a column name. A False result is what triggers creation.
        If Not AuditaBaseDados("GP", "SEFIPMovimento", " ", " ", 0) Then
            ' With glbPlataforma = 1 the table uses DATE, LONG, INTEGER and TEXT(n) with no NULL
            ' constraints. The other branch uses DATETIME, INT, SMALLINT and VARCHAR and declares
            ' NOT NULL on every column that goes into the primary key below.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE TABLE SEFIPMovimento ("
                glbSQL = glbSQL & "dtCompetencia DATE,"
                glbSQL = glbSQL & "cdMatricula LONG,"
                glbSQL = glbSQL & "sqContrato INTEGER,"
                glbSQL = glbSQL & "cdlayout INTEGER,"
                glbSQL = glbSQL & "tpRegistro INTEGER,"
                glbSQL = glbSQL & "cdModalidade INTEGER,"
                glbSQL = glbSQL & "cdChave TEXT(50),"
                glbSQL = glbSQL & "inCompetencia13 INTEGER,"
                glbSQL = glbSQL & "cdRegistro MEMO)"
            Else
                glbSQL = "CREATE TABLE SEFIPMovimento ("
                glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
                glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
                glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdlayout SMALLINT NOT NULL,"
                glbSQL = glbSQL & "tpRegistro SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdModalidade SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdChave VARCHAR(50) NOT NULL,"
                glbSQL = glbSQL & "inCompetencia13 SMALLINT NOT NULL,"
                ' cdRegistro is declared MEMO in both branches. It is the one column left out of
                ' the primary key, so it is the only one that may stay nullable.
                glbSQL = glbSQL & "cdRegistro MEMO)"

            End If
            ' A successful CREATE under glbPlataforma = 1 is followed by a refresh of the DAO
            ' TableDefs collection so that it includes the new table. The other platforms have no
            ' such step.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The key covers every column except cdRegistro, so there is one row per competência,
            ' matrícula, contract, layout, record type, modalidade, chave and 13th-competence
            ' flag. With glbPlataforma = 1 the key is built as an index WITH PRIMARY, with 2 as a
            ' named clustered constraint added WITH NOCHECK, and otherwise with a plain ALTER
            ' TABLE ADD PRIMARY KEY.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SEFIPMovimento"
                glbSQL = glbSQL & "(dtCompetencia,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SEFIPMovimento WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_SEFIPMovimento PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL + "(dtCompetencia,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SEFIPMovimento ADD PRIMARY KEY (dtCompetencia,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
            End If
            ' The key statement runs whatever the outcome of the CREATE above. Its own failure is
            ' logged the same way and also raises glbRelatorioCancelado.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If

        End If
        ' SEFIPHistorico gets the same columns, types and eight-column key as SEFIPMovimento, so
        ' the two tables share one row shape and one uniqueness rule.
        If Not AuditaBaseDados("GP", "SEFIPHistorico", " ", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "CREATE TABLE SEFIPHistorico ("
                glbSQL = glbSQL & "dtCompetencia DATE,"
                glbSQL = glbSQL & "cdMatricula LONG,"
                glbSQL = glbSQL & "sqContrato INTEGER,"
                glbSQL = glbSQL & "cdlayout INTEGER,"
                glbSQL = glbSQL & "tpRegistro INTEGER,"
                glbSQL = glbSQL & "cdModalidade INTEGER,"
                glbSQL = glbSQL & "cdChave TEXT(50),"
                glbSQL = glbSQL & "inCompetencia13 INTEGER,"
                glbSQL = glbSQL & "cdRegistro MEMO)"
            Else
                glbSQL = "CREATE TABLE SEFIPHistorico ("
                glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
                glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
                glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdlayout SMALLINT NOT NULL,"
                glbSQL = glbSQL & "tpRegistro SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdModalidade SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdChave VARCHAR(50) NOT NULL,"
                glbSQL = glbSQL & "inCompetencia13 SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdRegistro MEMO)"

            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SEFIPHistorico"
                glbSQL = glbSQL & "(dtCompetencia,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SEFIPHistorico WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_SEFIPHistorico PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL + "(dtCompetencia,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SEFIPHistorico ADD PRIMARY KEY (dtCompetencia,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If

        End If

        ' The transaction opens before CREATE TABLE and closes only after the seed rows from
        ' AtualizaSEFIPLayout, so the commit or rollback decision covers the whole layout block.
        If Not AuditaBaseDados("GP", "SEFIPLayout", " ", " ", 0) Then
            supBeginTrans()
            If glbPlataforma = 1 Then
                glbSQL = "CREATE TABLE SEFIPLayout ("
                glbSQL = glbSQL & "cdlayout INTEGER,"
                glbSQL = glbSQL & "tpRegistro INTEGER,"
                glbSQL = glbSQL & "cdCampo INTEGER,"
                glbSQL = glbSQL & "dsCampo TEXT(100),"
                glbSQL = glbSQL & "PosIni INTEGER,"
                glbSQL = glbSQL & "PosFim INTEGER,"
                glbSQL = glbSQL & "Tamanho INTEGER,"
                glbSQL = glbSQL & "Tipo TEXT(1),"
                glbSQL = glbSQL & "cdRegra INTEGER)"
            Else
                ' In this branch only the three key columns are NOT NULL. The description,
                ' positions, width, type letter and cdRegra may all be null.
                glbSQL = "CREATE TABLE SEFIPLayout ("
                glbSQL = glbSQL & "cdlayout SMALLINT NOT NULL,"
                glbSQL = glbSQL & "tpRegistro SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdCampo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsCampo VARCHAR(100),"
                glbSQL = glbSQL & "PosIni SMALLINT,"
                glbSQL = glbSQL & "PosFim SMALLINT,"
                glbSQL = glbSQL & "Tamanho SMALLINT,"
                glbSQL = glbSQL & "Tipo VARCHAR(1),"
                glbSQL = glbSQL & "cdRegra SMALLINT)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The key (cdlayout, tpRegistro, cdCampo) allows one row per field number of a record
            ' type within a layout. The seed rows in AtualizaSEFIPLayout keep to this, with no
            ' triple repeated.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SEFIPLayout"
                glbSQL = glbSQL & "(cdlayout,tpRegistro,cdCampo) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SEFIPLayout WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_SEFIPLayout PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL + "(cdlayout,tpRegistro,cdCampo)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SEFIPLayout ADD PRIMARY KEY (cdlayout,tpRegistro,cdCampo)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If

            ' glbRelatorioCancelado is shared and is not cleared here. A failure logged by any
            ' earlier step of the upgrade, or by the table creation just above, therefore also
            ' rolls back the layout seed. After supRollback, Exit Sub ensures supCommitTrans is
            ' not reached.
            AtualizaSEFIPLayout()
            If glbRelatorioCancelado Then
                supRollback()
                Exit Sub
            End If
            supCommitTrans()


        End If

    End Sub
    ''' <summary>
    ''' Adds nrDias to HistoricoTempoServico and HistoricoTempoServicoContr and fills it with the
    ''' inclusive day count of each period; when the column already exists, only nulls are set to 0.
    ''' Adding the column to HistoricoTempoServicoContr is also what triggers the renumbering of
    ''' TipoEfetividade.inTempoServico, so that remap runs only on the run that creates this column.
    ''' </summary>
    Public Sub AtualizaHistoricoTempoServico_5050500()
        ' A single DAORecordset variable is reused for three recordsets in turn, and each one is
        ' closed before the next is opened.
        Dim objHistoricoTempoServico As DAORecordset
        Dim nrDiasTotal As Double
        If Not AuditaBaseDados("GP", "HistoricoTempoServico", "nrDias", " ", 0) Then
            If glbPlataforma = 1 Then
                ' The column type depends on the platform: Double through ADD COLUMN under
                ' glbPlataforma = 1, and float through a bare ADD otherwise.
                glbSQL = "ALTER TABLE HistoricoTempoServico ADD COLUMN nrDias Double"
            Else
                glbSQL = "ALTER TABLE HistoricoTempoServico ADD nrDias float"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

            End If
            ' Right after the column is added, nrDias is null in every row. This sets them all to
            ' 0 before the loop below overwrites each one with its computed count.
            glbSQL = "UPDATE HistoricoTempoServico SET nrDias = 0 WHERE nrDias is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' The per-row updates run inside one transaction that is committed after the loop. A
            ' failure inside the loop is logged and flagged but does not roll the transaction
            ' back.
            supBeginTrans()
            glbSQL = "SELECT * FROM HistoricoTempoServico"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, objHistoricoTempoServico) Then
            End If
            While objHistoricoTempoServico.EOF = False
                nrDiasTotal = 0
                ' DateDiff in days counts the day boundaries crossed, so adding 1 makes both ends
                ' inclusive. A period from the 1st to the 10th of a month gives 9 + 1 = 10, and a
                ' period where dtDe equals dtAte gives 1. The week arguments have no effect on a
                ' day count.
                nrDiasTotal = VB6VariantMethods.DateDiff6("d", objHistoricoTempoServico!dtDe.Value, objHistoricoTempoServico!dtAte.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                glbSQL = "UPDATE HistoricoTempoServico SET nrDias = " & nrDiasTotal
                ' Each row is found again by cdPessoa, nrSequencia and dtDe, using the values read
                ' from the current record.
                glbSQL = glbSQL + " WHERE cdPessoa = " & objHistoricoTempoServico!cdPessoa.Value
                glbSQL = glbSQL + " AND nrSequencia = " & objHistoricoTempoServico!nrSequencia.Value
                ' dtDe is written as a #...# literal in month-day-year order, so the WHERE clause
                ' compares against the same date the record holds.
                glbSQL = glbSQL + " AND dtDe = #" & VB6Methods.Format6(objHistoricoTempoServico!dtDe.Value, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                objHistoricoTempoServico.MoveNext()
            End While
            objHistoricoTempoServico.Close()
            supCommitTrans()
        Else
            ' When the column is already present, only rows that are still null get 0. Counts
            ' computed earlier are left alone, and no recount is done.
            glbSQL = "UPDATE HistoricoTempoServico SET nrDias = 0 WHERE nrDias is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        ' The per-contract table goes through the same add, zero, count and commit sequence. The
        ' only difference is the row match, which uses cdPessoa, cdMatricula, sqContrato,
        ' nrSequencia and dtDe.
        If Not AuditaBaseDados("GP", "HistoricoTempoServicoContr", "nrDias", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE HistoricoTempoServicoContr ADD COLUMN nrDias Double"
            Else
                glbSQL = "ALTER TABLE HistoricoTempoServicoContr ADD nrDias float"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

            End If
            glbSQL = "UPDATE HistoricoTempoServicoContr SET nrDias = 0 WHERE nrDias is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            supBeginTrans()
            glbSQL = "SELECT * FROM HistoricoTempoServicoContr"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, objHistoricoTempoServico) Then
            End If
            While objHistoricoTempoServico.EOF = False
                nrDiasTotal = 0
                ' This uses the same inclusive count as for HistoricoTempoServico: the day
                ' difference between dtDe and dtAte plus 1.
                nrDiasTotal = VB6VariantMethods.DateDiff6("d", objHistoricoTempoServico!dtDe.Value, objHistoricoTempoServico!dtAte.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                glbSQL = "UPDATE HistoricoTempoServicoContr SET nrDias = " & nrDiasTotal
                glbSQL = glbSQL + " WHERE cdPessoa = " & objHistoricoTempoServico!cdPessoa.Value
                glbSQL = glbSQL + " AND cdMatricula = " & objHistoricoTempoServico!cdMatricula.Value
                glbSQL = glbSQL + " AND sqContrato = " & objHistoricoTempoServico!Sqcontrato.Value
                glbSQL = glbSQL + " AND nrSequencia = " & objHistoricoTempoServico!nrSequencia.Value
                glbSQL = glbSQL + " AND dtDe = #" & VB6Methods.Format6(objHistoricoTempoServico!dtDe.Value, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                objHistoricoTempoServico.MoveNext()
            End While
            objHistoricoTempoServico.Close()
            supCommitTrans()

            'Atualizar Tempos de Serviço
            glbSQL = "SELECT * FROM TipoEfetividade WHERE inTempoServico IN(1,2,3,4)"
            ' The TipoEfetividade remap runs after supCommitTrans, outside any transaction. It
            ' sits inside the branch that added nrDias to HistoricoTempoServicoContr, so it runs
            ' once per database, not on every run.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, objHistoricoTempoServico) Then
            End If
            While objHistoricoTempoServico.EOF = False
                glbSQL = "UPDATE TipoEfetividade SET "
                ' Each code is mapped once: 1 becomes 3, 2 becomes 4, 3 becomes 7 and 4 becomes 8.
                ' Every selected row is visited once and updated by cdTipoEfetividade from the
                ' value just read, so a row that was 1 ends at 3 and is not moved on to 7 in the
                ' same pass.
                Select Case objHistoricoTempoServico!inTempoServico.Value
                    Case 1
                        glbSQL = glbSQL & " inTempoServico = 3"
                    Case 2
                        glbSQL = glbSQL & " inTempoServico = 4"
                    Case 3
                        glbSQL = glbSQL & " inTempoServico = 7"
                    Case 4
                        glbSQL = glbSQL & " inTempoServico = 8"
                End Select
                ' The IN(1,2,3,4) filter means every row reaching this point matches one of the
                ' four cases, so the UPDATE always has a SET clause before this WHERE.
                glbSQL = glbSQL & " WHERE cdTipoEfetividade = " & objHistoricoTempoServico!cdTipoEfetividade.Value
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                objHistoricoTempoServico.MoveNext()
            End While
            objHistoricoTempoServico.Close()
        Else
            ' When the column is already present, only nulls are zeroed. Neither the day counts
            ' nor TipoEfetividade are touched on this path.
            glbSQL = "UPDATE HistoricoTempoServicoContr SET nrDias = 0 WHERE nrDias is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' When AuditaBaseDados reports the table absent, this creates MovimentoAtoLegalTipoTabCampo
    ''' with key (cdTabela, cdCampo), seeds one row, and drops MovimentoAtoLegalTipoTabelaCampo. A
    ''' failure in any of these statements is logged to locFile and raises glbRelatorioCancelado
    ''' without stopping the ones after it. None of them runs inside a transaction.
    ''' </summary>
    Public Sub AtualizaMovimentoAtoLegalTipoTabCampo()

        If Not AuditaBaseDados("GP", "MovimentoAtoLegalTipoTabCampo", " ", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "CREATE TABLE MovimentoAtoLegalTipoTabCampo ("
                glbSQL = glbSQL & "cdTabela INTEGER,"
                glbSQL = glbSQL & "cdCampo INTEGER,"
                glbSQL = glbSQL & "dsCampo TEXT(50),"
                glbSQL = glbSQL & "nmCampo TEXT(50),"
                glbSQL = glbSQL & "nmDescricaoCampo TEXT(50),"
                glbSQL = glbSQL & "nmTabelaOrigem TEXT(50),"
                glbSQL = glbSQL & "tpCampo TEXT(50))"
            Else
                glbSQL = "CREATE TABLE MovimentoAtoLegalTipoTabCampo ("
                glbSQL = glbSQL & "cdTabela SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdCampo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsCampo VARCHAR(50),"
                glbSQL = glbSQL & "nmCampo VARCHAR(50),"
                glbSQL = glbSQL & "nmDescricaoCampo VARCHAR(50),"
                glbSQL = glbSQL & "nmTabelaOrigem VARCHAR(50),"
                glbSQL = glbSQL & "tpCampo VARCHAR(50))"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

            End If
            ' The key follows the same three-way syntax choice as the SEFIP tables, and the
            ' constraint name under glbPlataforma = 2 is PK_ plus the table name.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON MovimentoAtoLegalTipoTabCampo"
                glbSQL = glbSQL & "(cdTabela,cdCampo) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE MovimentoAtoLegalTipoTabCampo WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_MovimentoAtoLegalTipoTabCampo PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL + "(cdTabela,cdCampo)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE MovimentoAtoLegalTipoTabCampo ADD PRIMARY KEY (cdTabela,cdCampo)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If
            ' The single seed row links table 1, field 1 to column cdCargo, with dsCargo as its
            ' description column, Cargo as the source table and type letter 'N'. Under the
            ' (cdTabela, cdCampo) key, a second row for table 1 would need a different cdCampo.
            glbSQL = " INSERT INTO MovimentoAtoLegalTipoTabCampo (cdTabela, cdCampo, dsCampo, nmCampo, nmDescricaoCampo, nmTabelaOrigem, tpCampo)"
            glbSQL = glbSQL & " values (1, 1, 'Código do Cargo', 'cdCargo', 'dsCargo', 'Cargo', 'N')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' The table dropped here has a different name from the one just created. The drop is
            ' attempted only on the run that creates the new table. If it fails, the new table and
            ' its seed row stay in place and the failure is only logged and flagged.
            glbSQL = "DROP TABLE MovimentoAtoLegalTipoTabelaCampo"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds cdVerbaBase as SMALLINT to TipoMediaIncidencia when it is missing. On both paths, null
    ''' values are then turned into 0, so existing rows end up with 0 instead of null.
    ''' </summary>
    Public Sub AtualizaTipoMediaIncidencia_5050500()
        If Not AuditaBaseDados("GP", "TipoMediaIncidencia", "cdVerbaBase", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE TipoMediaIncidencia ADD COLUMN cdVerbaBase SMALLINT"
            Else
                glbSQL = "ALTER TABLE TipoMediaIncidencia ADD cdVerbaBase SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If
            ' Every row is null in the column just added, so on this path the update sets all of
            ' them to 0.
            glbSQL = "Update TipoMediaIncidencia set cdVerbaBase = 0 where cdVerbaBase is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        Else
            ' When the column already exists, the same null-to-0 update still runs. This catches
            ' rows that were stored with a null there after the column was added.
            glbSQL = "Update TipoMediaIncidencia set cdVerbaBase = 0 where cdVerbaBase is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds four field codes (9, 10, 12 and 81) to report type 6 in TipoRelatorioXCampo. There is
    ''' no existence check, and the failure branches are empty. A failed insert, whatever the
    ''' reason, is neither logged nor flagged, so this step cannot cancel the upgrade or trigger the
    ''' SEFIP layout rollback.
    ''' </summary>
    Public Sub AtualizaTipoRelatorioXCampo()
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        ' Decimal literals such as 6.00 are sent exactly as written, and the column types decide
        ' how they are stored.
        glbSQL = glbSQL & " values (6.00,9.00)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

        End If
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL = glbSQL & " values (6.00,10.00)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

        End If
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL = glbSQL & " values (6.00,12.00)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

        End If
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL = glbSQL & " values (6.00,81.00)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

        End If

    End Sub
    ''' <summary>
    ''' Runs every step of upgrade 5050500 in a fixed order and then records 5050500 through
    ''' supAtualizaVersao and AtualizaVersaoEmpresa. Any runtime error in a step skips the remaining
    ''' steps and the version update, and is reported in a message box.
    ''' </summary>
    Public Sub AtualizaVersao5050500()
        ' glbDtRef is set before the error handler is installed, so a failure in LeDataReferencia
        ' is not caught by trata_erro.
        glbDtRef = LeDataReferencia()
        ' From here on, any runtime error jumps to trata_erro and skips everything left in the
        ' sequence, including the version calls.
        On Error GoTo trata_erro
        AtualizaHistoricoTempoServico_5050500()
        AtualizaMovimentoAtoLegalTipoTabCampo()
        AtualizaTipoMediaIncidencia_5050500()
        AtualizaTipoRelatorioXCampo()
        ExcluiVerbasnaFicha_5050500()
        AtualizaMovimentoFixo()
        AtualizaEntidadeExterna()
        ' CriaTabelasSEFIP runs last among the steps. Its layout rollback tests
        ' glbRelatorioCancelado, which by then reflects every step above that logs its failures.
        CriaTabelasSEFIP()
        ' The version is recorded regardless of glbRelatorioCancelado. Steps that only log and
        ' flag a failure do not stop it. A False return from either version call skips the Exit
        ' Sub and falls through into trata_erro.
        If supAtualizaVersao(5050500, 5050500) Then
            If AtualizaVersaoEmpresa(5050500, 5050500) Then
                Exit Sub
            End If
        End If
' This handler is reached on a runtime error, and also by falling through when either version call
' returns False. supRetornaErroTraduzido turns Err into the text of a critical message box, and
' the routine then ends.
trata_erro:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
    End Sub
    ''' <summary>
    ''' Adds inVlIntegralProp to MovimentoFixo when AuditaBaseDados reports it missing, and sets it
    ''' to -1 on every existing row. The update has no WHERE clause, but it runs only on the path
    ''' that has just added the column, so a later run does not overwrite values stored since.
    ''' </summary>
    Public Sub AtualizaMovimentoFixo()
        If Not AuditaBaseDados("GP", "MovimentoFixo", "inVlIntegralProp", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE MovimentoFixo ADD COLUMN inVlIntegralProp SMALLINT"
            Else
                glbSQL = "ALTER TABLE MovimentoFixo ADD inVlIntegralProp SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If
            glbSQL = "Update MovimentoFixo set inVlIntegralProp = -1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Adds vlAliquotaIRRF to EntidadeExternaPagamento when it is missing, then turns the nulls
    ''' this leaves in existing rows into 0.
    ''' </summary>
    Public Sub AtualizaEntidadeExterna()

        If Not AuditaBaseDados("GP", "EntidadeExternaPagamento", "vlAliquotaIRRF", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD COLUMN vlAliquotaIRRF Double"
            Else
                glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD vlAliquotaIRRF float"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' Unlike the other column-adding steps, the TableDefs refresh here runs whether or not
            ' the ALTER succeeded.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' The null-to-0 update runs only on the path that adds the column. When the column
            ' already exists, nulls in it are left as they are.
            glbSQL = "UPDATE EntidadeExternaPagamento set vlAliquotaIRRF = 0"
            glbSQL = glbSQL & " where vlAliquotaIRRF is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If


    End Sub
End Module
