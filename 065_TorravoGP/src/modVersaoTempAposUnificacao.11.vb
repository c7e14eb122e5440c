' Registers fixed-width field layouts in TabelaValidaCampos, one row per field. Each row holds the
' layout number, a field code, a 1-based start position, a width, a type letter, a description and
' a one-space observation. The routine builds each INSERT in the shared glbSQL and then passes it
' to supCreateRecordset, together with the company database globals and glbPlataforma. The rows
' run in order, and each field's start equals the previous start plus the previous width, so the
' layouts stay contiguous. Layout 1 gains codes 165 to 178, and layout 2 is written whole, from
' code 1 to code 32.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.TipoHardware
Imports SULibrary.TipoRecordset
Imports SULibrary.TipoSistema

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports GP
Imports GP.Global

Imports GP.modComum

Partial Module modVersaoTempAposUnificacao


    ''' <summary>
    ''' Runs straight through with no branching, no return value and no check for rows already
    ''' present. A second call sends the same INSERTs again, and the table's own constraints decide
    ''' whether they fail or add duplicates. Each field depends on its neighbour's start and width,
    ''' so inserting, removing or resizing an entry means shifting the start of every entry after it
    ''' in the same layout.
    ''' </summary>
    Sub AtualizaTabelaTabel05()

        ' glbSQL is a shared global that is overwritten at the start of every pair, so each text
        ' must be executed before the next assignment begins. Moving a supCreateRecordset call
        ' below the following assignment would lose a row.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Values are concatenated as SQL literals: numbers as decimal text like "165.00" and texts
        ' inside single quotes. Any new description must therefore avoid a bare apostrophe, or the
        ' statement breaks. Layout 1 resumes here at code 165, position 2140, with an 8-wide field
        ' of type "D".
        glbSQL = glbSQL & " values (" & "1.00" & "," & "165.00" & "," & "2140.00" & "," & "8.00" & "," & "'" & "D" & "','" & "Data Exped. Carteira Prof." & "','" & " " & "')"
        ' Every insert in this routine uses this same call: glbSQL, 0, the company database, its
        ' ODBC counterpart, 4 and glbPlataforma. Only glbSQL changes between calls.
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Start 2148 is 2140 + 8, the end of the previous field. The width of 15 with type "A"
        ' makes this a text field.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "166.00" & "," & "2148.00" & "," & "15.00" & "," & "'" & "A" & "','" & "Número do Celular" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2148 + 15 = 2163, so this date field follows the previous text field directly, with no
        ' gap.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "167.00" & "," & "2163.00" & "," & "8.00" & "," & "'" & "D" & "','" & "Data último exame" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2163 + 8 = 2171. Two "D" fields of width 8 sit back to back here.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "168.00" & "," & "2171.00" & "," & "8.00" & "," & "'" & "D" & "','" & "Data próximo exame" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' A one-character "A" field at 2179 (2171 + 8), which fills the single position 2179.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "169.00" & "," & "2179.00" & "," & "1.00" & "," & "'" & "A" & "','" & "Usa Folha Ponto" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2179 + 1 = 2180. This 50-wide text field covers positions 2180 to 2229.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "170.00" & "," & "2180.00" & "," & "50.00" & "," & "'" & "A" & "','" & "Local do contracheque" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' The 2230 start follows from 2180 + 50. This field is typed "N" although it is 15 wide,
        ' the same width as the earlier "A" field at 2148.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "171.00" & "," & "2230.00" & "," & "15.00" & "," & "'" & "N" & "','" & "Nro Cartão Vale Transporte" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2230 + 15 = 2245. The run of 8-wide "D" fields that begins here continues through code
        ' 174.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "172.00" & "," & "2245.00" & "," & "8.00" & "," & "'" & "D" & "','" & "Data Concurso" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2245 + 8 = 2253.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "173.00" & "," & "2253.00" & "," & "8.00" & "," & "'" & "D" & "','" & "Data Fim Contrato" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2253 + 8 = 2261. The description is stored exactly as written, abbreviation included.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "174.00" & "," & "2261.00" & "," & "8.00" & "," & "'" & "D" & "','" & "DataValidade Carteira Prof. Estrang" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2261 + 8 = 2269. This starts three 30-wide text fields that end at 2358.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "175.00" & "," & "2269.00" & "," & "30.00" & "," & "'" & "A" & "','" & "País endereço" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2269 + 30 = 2299.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "176.00" & "," & "2299.00" & "," & "30.00" & "," & "'" & "A" & "','" & "País da Cart. Identidade" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2299 + 30 = 2329.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "177.00" & "," & "2329.00" & "," & "30.00" & "," & "'" & "A" & "','" & "País da Carteira Prof." & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This is the last layout 1 entry: 2329 + 30 = 2359. It is 50 wide, so layout 1 as defined
        ' here ends at position 2408.
        glbSQL = glbSQL & " values (" & "1.00" & "," & "178.00" & "," & "2359.00" & "," & "50.00" & "," & "'" & "A" & "','" & "Código da Lotação" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)

        '  Rem
        '  Base

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Layout 2 starts over at code 1, position 1. Its codes and positions are independent of
        ' layout 1, and its first field is 7 wide, covering positions 1 to 7.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "1.00" & "," & "1.00" & "," & "7.00" & "," & "'" & "N" & "','" & "Matrícula com Digito" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 1 + 7 = 8. This 2-wide numeric field covers positions 8 and 9.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "2.00" & "," & "8.00" & "," & "2.00" & "," & "'" & "N" & "','" & "Sequência de Contrato" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 8 + 2 = 10. This year field is 4 wide and typed "A", not "N", so whatever reads tpCampo
        ' treats it as text.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "3.00" & "," & "10.00" & "," & "4.00" & "," & "'" & "A" & "','" & "Ano Base da Ficha" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 10 + 4 = 14. The 2-wide month field, also typed "A", ends at 15.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "4.00" & "," & "14.00" & "," & "2.00" & "," & "'" & "A" & "','" & "Mês da Ficha" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 14 + 2 = 16. This starts a block of eleven-wide "N" value fields that runs through code
        ' 14. Each start is 11 past the previous one: 16, 27, 38, 49, 60, 71, 82, 93, 104 and 115.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "5.00" & "," & "16.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Base INSS" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 16 + 11 = 27.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "6.00" & "," & "27.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Base INSS Férias" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 27 + 11 = 38.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "7.00" & "," & "38.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Dedução INSS p/ IRRF" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 38 + 11 = 49.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "8.00" & "," & "49.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Base FGTS" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 49 + 11 = 60.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "9.00" & "," & "60.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Base IRRF" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 60 + 11 = 71.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "10.00" & "," & "71.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Base IRRF de Férias" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 71 + 11 = 82.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "11.00" & "," & "82.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Base IRRF 13º salário" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 82 + 11 = 93.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "12.00" & "," & "93.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Base Salarial" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 93 + 11 = 104.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "13.00" & "," & "104.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Total de Proventos" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 104 + 11 = 115. This is the last field of the 11-wide block and ends at 125.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "14.00" & "," & "115.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Total de Descontos" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 115 + 11 = 126. The width drops to 2 here, so this numeric field holds positions 126 and
        ' 127.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "15.00" & "," & "126.00" & "," & "2.00" & "," & "'" & "N" & "','" & "Quantidade Dep. IRRF" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 126 + 2 = 128. This 3-wide numeric field ends at 130.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "16.00" & "," & "128.00" & "," & "3.00" & "," & "'" & "N" & "','" & "Código do Cargo" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 128 + 3 = 131. The field is 11 wide again and ends at 141.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "17.00" & "," & "131.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Valor depósito FGTS" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 131 + 11 = 142. Two 8-wide "D" fields follow, covering 142 to 157.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "18.00" & "," & "142.00" & "," & "8.00" & "," & "'" & "D" & "','" & "Data de afastamento" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 142 + 8 = 150.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "19.00" & "," & "150.00" & "," & "8.00" & "," & "'" & "D" & "','" & "Data Retorno Afastamento" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 150 + 8 = 158. This 2-wide numeric code ends at 159.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "20.00" & "," & "158.00" & "," & "2.00" & "," & "'" & "N" & "','" & "Código do Afastamento" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 158 + 2 = 160. Entries described "Informar zeros" or "Informar Brancos" still take a
        ' code and a width, so the positions after them stay aligned. This one reserves 8 numeric
        ' positions, 160 to 167.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "21.00" & "," & "160.00" & "," & "8.00" & "," & "'" & "N" & "','" & "Informar zeros" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 160 + 8 = 168.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "22.00" & "," & "168.00" & "," & "2.00" & "," & "'" & "N" & "','" & "Número de faltas" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 168 + 2 = 170. This 2-wide "A" filler at 170 and 171 sits between two numeric entries.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "23.00" & "," & "170.00" & "," & "2.00" & "," & "'" & "A" & "','" & "Informar Brancos" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 170 + 2 = 172. The filler description "Informar zeros" repeats under codes 21, 24, 27
        ' and 32, so descriptions in this layout are not unique. Only the code tells these fields
        ' apart.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "24.00" & "," & "172.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Informar zeros" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 172 + 11 = 183.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "25.00" & "," & "183.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Base FGTS 13º salário" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 183 + 11 = 194.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "26.00" & "," & "194.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Valor Depósito FGTS 13ºsal" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 194 + 11 = 205. At 19 wide, this filler is the widest entry in layout 2 and covers 205
        ' to 223.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "27.00" & "," & "205.00" & "," & "19.00" & "," & "'" & "N" & "','" & "Informar zeros" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 205 + 19 = 224.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "28.00" & "," & "224.00" & "," & "11.00" & "," & "'" & "N" & "','" & "Valor total dos dependentes" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 224 + 11 = 235. This one-character "A" field occupies position 235 alone.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "29.00" & "," & "235.00" & "," & "1.00" & "," & "'" & "A" & "','" & "Indicador de Recolhimento FGTS" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 235 + 1 = 236. This numeric field is only 5 wide and ends at 240. The description is
        ' stored cut short, exactly as written.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "30.00" & "," & "236.00" & "," & "5.00" & "," & "'" & "N" & "','" & "Valor CPMF para Comprovante Re" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 236 + 5 = 241. Two 9-wide numeric fields close the layout.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "31.00" & "," & "241.00" & "," & "9.00" & "," & "'" & "N" & "','" & "Base INSS acima Limite" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This is the last layout 2 entry: 241 + 9 = 250. It is 9 wide, so the layout covers
        ' positions 1 through 258, which makes a 258-character record.
        glbSQL = glbSQL & " values (" & "2.00" & "," & "32.00" & "," & "250.00" & "," & "9.00" & "," & "'" & "N" & "','" & "Informar zeros" & "','" & " " & "')"
        supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 4, glbPlataforma)
    End Sub

End Module
