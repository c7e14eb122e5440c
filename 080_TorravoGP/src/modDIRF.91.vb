' Registers, for the destination format held in glbFormatoDestinoDirf, the field layout of one
' fixed-width record by inserting 48 rows into the FormatacaoArquivoDirf table, numbered
' nrSequencia 30 through 77. Each row gives one field's code, description, mask, width, line,
' starting column, decimals, type and repeat count. Every row shares cdTipoFormatacao 3,
' cdTipoRegistro 2, nrSequenciaTipoRegistro 1 and nrLinha 1. Fields are laid end to end, so each
' nrColuna equals the previous nrColuna plus the previous nrTamanhoCampo, and the record ends at
' column 730. The statement text passes through the shared globals glbSql1 and glbSql2 into
' supCreateRecordset, one insert at a time, in ascending nrSequencia order.
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Torravo.SULibrary.modSUSQL
Imports Torravo.SULibrary.modSUStrings
Imports Torravo.SULibrary.modSUDatas
Imports Torravo.SULibrary.modSUArquivos
Imports Torravo.SULibrary.modSUCtrID

Partial Module modDIRF

    ''' <summary>
    ''' Runs each insert directly against the company database named by glbDataBaseEmpresa and
    ''' glbDatabaseEmpresaODBC. glbFormatoDestinoDirf must hold the target cdFormatacao before the
    ''' call, because its value is concatenated unquoted as the first VALUES item. The sub reads no
    ''' existing rows, so a second call issues all 48 inserts again, and the result then depends on
    ''' the table's own constraints.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2007_5()

        'FormatacaoArquivoDirf

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                    "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                    "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                    "[nrCampoAcumulador],[vlConteudo]) "

        ' First field of the record is nrSequencia 30, 8 wide, starting at column 1, so it fills
        ' columns 1 to 8. It has type 'N' and mask '#0'. Sequence numbering within this sub begins
        ' at 30.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,30,9006,'Número Sequêncial','#0',8,1,1,0,'N',0,0,0)"


        ' supCreateRecordset returns a Boolean, and the empty Then branch means a failed insert is
        ' neither reported nor retried. The following inserts still run, so the table can be left
        ' holding only part of this layout.
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        ' glbSql1 is rebuilt with the same text before every insert. This keeps each block
        ' self-contained, so a block can be removed or moved without relying on what the previous
        ' call left in the shared variable.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Width 1 at column 9, the column right after the 8-wide field (1 + 8 = 9). It is
        ' alphanumeric, with ' ' as its mask and the text '2' in dsCampo.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,31,9008,'2',' ',1,1,9,0,'A',0,0,0)"


        ' Same call shape as every other block: the arguments after the SQL text are repeated
        ' literally in each call, so changing one of them means editing all 48 calls.
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Width 14 starting at column 10 (9 + 1), so it ends at column 23. It is numeric with mask
        ' '#0' and no decimals.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,32,215,'Complemento do Cgc','#0',14,1,10,0,'N',0,0,0)"


        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' cdCampo 257, 4 wide at column 24 (10 + 14), covering columns 24 to 27.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,33,257,'Código Dirf','#0',4,1,24,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' One-character field at column 28 (24 + 4), cdCampo 9013.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,34,9013,'Espécie de Beneficiário','#0',1,1,28,0,'0',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' cdCampo 13, 14 wide at column 29 (28 + 1), ending at column 42. Descriptions are
        ' embedded as single-quoted SQL literals, so a new description containing an apostrophe
        ' would end the literal early and break the statement.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,35,13,'Número Cpf','#0',14,1,29,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Widest field of the record: 60 alphanumeric characters at column 43 (29 + 14), covering
        ' columns 43 to 102. It uses a blank mask instead of the numeric '#0'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,36,2,'Nome funcionario',' ',60,1,43,0,'A',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' This starts the value block. Every field from nrSequencia 37 through 75 is 15 wide and
        ' numeric, with a mask of fifteen zeros and nrDecimaisCampo 2. The column of any of them
        ' is 103 + 15 × (nrSequencia − 37). Here that is 103 + 0 = 103, right after the name field
        ' that ends at 102.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,37,305,'Cont.Previdência Oficial','000000000000000',15,1,103,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Second value field, cdCampo 308: 103 + 15 = 118, so it covers columns 118 to 132.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,38,308,'Dependentes','000000000000000',15,1,118,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' cdCampo 307 completes the first group of three value fields (305, 308, 307). The group
        ' then repeats with the same descriptions at successive 15-column offsets through
        ' nrSequencia 72.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,39,307,'Pensão Alimentícia','000000000000000',15,1,133,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' The second repetition of the 305, 308, 307 group begins at column 148 (103 + 3 × 15).
        ' Each group of three takes 45 columns, so group k, counting from 0, starts at 103 + 45 ×
        ' k.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,40,305,'Cont.Previdência Oficial','000000000000000',15,1,148,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 41 gives 103 + 15 × 4 = 163.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,41,308,'Dependentes','000000000000000',15,1,163,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Within this table the repeated rows differ only in nrSequencia and nrColuna. cdCampo,
        ' description, mask, width and decimals are the same, so position alone tells one
        ' repetition from another.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,42,307,'Pensão Alimentícia','000000000000000',15,1,178,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Third group begins at 103 + 45 × 2 = 193.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,43,305,'Cont.Previdência Oficial','000000000000000',15,1,193,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Columns within a group advance by 15: 193, 208, then 223 for the Pensão Alimentícia row
        ' that follows.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,44,308,'Dependentes','000000000000000',15,1,208,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,45,307,'Pensão Alimentícia','000000000000000',15,1,223,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Fourth group: 103 + 45 × 3 = 238.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,46,305,'Cont.Previdência Oficial','000000000000000',15,1,238,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' If a width in this block changes, every later nrColuna in the sub must shift by the same
        ' amount to keep the fields contiguous. That includes the trailing blank field and the
        ' final marker.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,47,308,'Dependentes','000000000000000',15,1,253,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,48,307,'Pensão Alimentícia','000000000000000',15,1,268,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Fifth group: 103 + 45 × 4 = 283.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,49,305,'Cont.Previdência Oficial','000000000000000',15,1,283,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,50,308,'Dependentes','000000000000000',15,1,298,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 51 gives 103 + 15 × 14 = 313, ending at column 327.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,51,307,'Pensão Alimentícia','000000000000000',15,1,313,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Sixth group: 103 + 45 × 5 = 328.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,52,305,'Cont.Previdência Oficial','000000000000000',15,1,328,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,53,308,'Dependentes','000000000000000',15,1,343,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Last member of the sixth group: nrSequencia 54 gives 103 + 15 × 17 = 358.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,54,307,'Pensão Alimentícia','000000000000000',15,1,358,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Seventh group: 103 + 45 × 6 = 373.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,55,305,'Cont.Previdência Oficial','000000000000000',15,1,373,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,56,308,'Dependentes','000000000000000',15,1,388,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,57,307,'Pensão Alimentícia','000000000000000',15,1,403,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Eighth group: 103 + 45 × 7 = 418.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,58,305,'Cont.Previdência Oficial','000000000000000',15,1,418,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,59,308,'Dependentes','000000000000000',15,1,433,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,60,307,'Pensão Alimentícia','000000000000000',15,1,448,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Ninth group: 103 + 45 × 8 = 463.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,61,305,'Cont.Previdência Oficial','000000000000000',15,1,463,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,62,308,'Dependentes','000000000000000',15,1,478,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,63,307,'Pensão Alimentícia','000000000000000',15,1,493,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Tenth group: 103 + 45 × 9 = 508.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,64,305,'Cont.Previdência Oficial','000000000000000',15,1,508,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,65,308,'Dependentes','000000000000000',15,1,523,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,66,307,'Pensão Alimentícia','000000000000000',15,1,538,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Eleventh group: 103 + 45 × 10 = 553.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,67,305,'Cont.Previdência Oficial','000000000000000',15,1,553,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,68,308,'Dependentes','000000000000000',15,1,568,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,69,307,'Pensão Alimentícia','000000000000000',15,1,583,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Twelfth and last group: 103 + 45 × 11 = 598. Its three fields end at column 642.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,70,305,'Cont.Previdência Oficial','000000000000000',15,1,598,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,71,308,'Dependentes','000000000000000',15,1,613,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 72 at column 628 is the last row with cdCampo 307. The next, distinct field
        ' starts at 628 + 15 = 643.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,72,307,'Pensão Alimentícia','000000000000000',15,1,628,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' After the twelve groups come three single value fields with their own codes, 310, 309
        ' and 312, in that order. They keep the same 15-wide, two-decimal numeric shape. This one
        ' sits at 643 = 103 + 15 × 36.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,73,310,'Cont.Previdência Oficial 13°','000000000000000',15,1,643,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' cdCampo 309 sits at 658 (643 + 15). The order of these three codes is 310, 309, 312,
        ' which does not follow the 305, 308, 307 order used by the groups.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,74,309,'Dependentes 13°','000000000000000',15,1,658,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Last value field, at 673 (658 + 15). Its final column is 673 + 15 − 1 = 687.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,75,312,'Pensão Alimentícia 13°','000000000000000',15,1,673,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                  "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                  "[nrCampoAcumulador],[vlConteudo]) "

        ' Filler of 42 alphanumeric characters at column 688 (673 + 15), covering columns 688 to
        ' 729. Its width is what brings the record up to the final marker at 730, so resizing any
        ' earlier field must be offset here or in the marker's column.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,76,9004,'Brancos',' ',42,1,688,0,'A',0,0,0)"

        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
                 "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo]," & _
                 "[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes]," & _
                 "[nrCampoAcumulador],[vlConteudo]) "

        ' Closing one-character field at column 730 (688 + 42), which makes the record 730
        ' characters long. It is the only row in this sub with nrRepeticoes 1; every other row has
        ' 0. As in every row here, nrCampoAcumulador and vlConteudo are 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,77,9999,'9',' ',1,1,730,0,'A',1,0,0)"

        ' Last insert. The sub returns after it without reporting how many of the 48 statements
        ' succeeded, because each call's result is dropped in its empty If.
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.msAbre_Direto, SULibrary.glbPlataforma) Then

        End If


    End Sub

End Module
