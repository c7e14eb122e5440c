' Seeds the eSOCIAL_MOTIVO_DESLIGAMENTO table with a fixed list of 24 code-and-description rows,
' one INSERT statement at a time. Each statement is built into the shared global glbSQL and run
' through supCreateRecordset against glbDatabase, glbDataBaseODBC and glbPlataforma. The first
' failure stops the whole load: GpSchemaUpgrades.subTrataErro is called, supRollback runs, the
' application is told to exit, and the sub returns. Rows are inserted in ascending code order, and
' code 8 is never written.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Holds one schema-data routine and nothing else, so all of its state comes from module-level
''' globals defined outside this module.
''' </summary>
Module modeSOCIAL_MOTIVO_DESLIGAMENTO
    ''' <summary>
    ''' Runs 24 INSERT statements in a fixed sequence, and every statement takes the same shape.
    ''' glbSQL is overwritten with the column list and then has the VALUES clause appended. Nothing
    ''' checks whether a code already exists, so what a second run does depends on the table's own
    ''' constraints. The sub takes no parameters and returns nothing. The caller sees success only
    ''' because control reaches End Sub without the exit path being taken.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_MOTIVO_DESLIGAMENTO1()


        'Atualização da Tabela eSOCIAL_MOTIVO_DESLIGAMENTO
        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' The code is written as a quoted text literal, '1', rather than a number, and every later
        ' row does the same. The description's embedded accented characters go into the SQL text
        ' as-is.
        glbSQL = glbSQL & " values ('1','Rescisão com justa causa, por iniciativa do empregador')"

        ' A False return from supCreateRecordset is the only failure signal used. The same
        ' arguments are passed for every statement, including the literal 128 and
        ' TipoRecordset.Padrao, so only glbSQL differs between calls.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            ' Error handling runs before the rollback. If the load fails on a later row, the rows
            ' inserted earlier in this sub are handed to supRollback along with everything else.
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            ' Exit Sub after this call only matters if ApplicationExit6 returns control. If it
            ' does, the remaining inserts are still skipped.
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' Each block repeats the same pattern: rebuild glbSQL from scratch, because the first
        ' assignment discards the previous statement, then run it and check the result.
        glbSQL = glbSQL & " values ('2','Rescisão sem justa causa, por iniciativa do empregador')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('3','Rescisão antecipada do contrato a termo por iniciativa do empregador')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('4','Rescisão antecipada do contrato a termo por iniciativa do empregado')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' Code 5 covers two causes, reciprocal fault and force majeure, in a single row, so they
        ' share one code.
        glbSQL = glbSQL & " values ('5','Rescisão por culpa recíproca ou força maior')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('6','Rescisão por término do contrato a termo')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' Code 7 is the last of the consecutive codes. The next row jumps to 9, so the table ends
        ' up with no row for code 8.
        glbSQL = glbSQL & " values ('7','Rescisão do contrato de trabalho por iniciativa do empregado')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' The gap after 7 means code 8 stays absent unless another routine inserts it. Any lookup
        ' of that code in this table finds nothing.
        glbSQL = glbSQL & " values ('9','Falecimento provocado por acidente de trabalho')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' Codes 9 and 10 separate deaths caused by work accidents from deaths for any other
        ' reason.
        glbSQL = glbSQL & " values ('10','Falecimento do empregado provocado por outros motivos, exceto acidente de trabalho')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' Codes 11 to 13 describe transfers without termination of the employment contract. The
        ' long descriptions are stored whole, so DS_DESCRICAO must accept text of this length or
        ' the insert fails and the exit path runs.
        glbSQL = glbSQL & " values ('11','Transferência de empregado para empresa do mesmo grupo empresarial que tenha assumido os encargos trabalhistas, sem que tenha havido rescisão do contrato de trabalho')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('12','Transferência de empregado da empresa consorciada para o consórcio que tenha assumido os encargos trabalhistas, e vice-versa, sem que tenha havido rescisão do contrato de trabalho')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' This is the longest description in the list. It includes parentheses and commas inside
        ' the quoted literal, which is safe here because none of the texts contain a single quote.
        glbSQL = glbSQL & " values ('13','Transferência de empregado de empresa ou consórcio, para outra empresa ou consórcio que tenha assumido os encargos trabalhistas por motivo de sucessão (fusão, cisão ou incorporação), sem que tenha havido rescisão do contrato de trabalho')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('14','Rescisão por encerramento da empresa, de seus estabelecimentos ou supressão de parte de suas atividades')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('15','Demissão de Aprendizes por Desempenho Insuficiente ou Inadaptação')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' The description cites a constitutional article as part of its text. It is stored
        ' verbatim, like every other description.
        glbSQL = glbSQL & " values ('16','Declaração de nulidade do contrato de trabalho por infringência ao inciso II do art. 37 da Constituição Federal, quando mantido o direito ao salário')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('17','Rescisão Indireta do Contrato de Trabalho, reconhecida pela Justiça do Trabalho')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' Codes 18 to 25 each state in their description that they apply only to worker categories
        ' 301 to 306. That restriction exists only as text here; nothing in this routine enforces
        ' it.
        glbSQL = glbSQL & " values ('18','Aposentadoria Compulsória (somente para categorias de trabalhadores 301 a 306)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('19','Aposentadoria por idade (somente para categorias de trabalhadores 301 a 306)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' Code 20 differs from code 19 only by adding contribution time to age, and the two are
        ' kept as separate rows.
        glbSQL = glbSQL & " values ('20','Aposentadoria por idade e tempo de contribuição (somente categorias de trabalhadores 301 a 306)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('21','Reforma Militar (somente para categorias de trabalhadores 301 a 306)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('22','Reserva Militar (somente para categorias de trabalhadores 301 a 306)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' Codes 23 and 24 carry the same category restriction as the other codes from 18 onwards.
        glbSQL = glbSQL & " values ('23','Exoneração (somente para categorias de trabalhadores 301 a 306)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('24','Demissão (somente para categorias de trabalhadores 301 a 306)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        ' Code 25 is the final row and the highest code inserted, which leaves 24 rows in total
        ' after a successful run.
        glbSQL = glbSQL & " values ('25','Vacância para assumir outro cargo efetivo (somente para categorias de trabalhadores 301 a 306)')"

        ' This block has no Exit Sub after the exit call. Because it is the last statement in the
        ' sub, control reaches End Sub either way.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            ' After this point the sub simply ends. Any commit of the inserted rows is not done
            ' here.
            VB6Methods.ApplicationExit6()
        End If

    End Sub
End Module
