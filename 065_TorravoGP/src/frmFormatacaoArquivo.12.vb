' Maintains the field catalog and the field links used by file formatting, and fills in values the
' formatting form needs. IncluirCampos runs a chain of idempotent schema-data steps: it adds three
' Funcionario fields to CampoBaseDados with the next free cdCampo, links each to report type 6,
' seeds a fixed batch of type-6 links, then strips type-6 links to Dirf fields. The remaining
' routines read single values: the next free formatting code for mskCdFormatacao, a format
' description, a row-type label, and a field's decimals and type. They share the global glbSQL,
' glbSnapShot and module recordsets, so each call overwrites the query text and result of the
' previous one.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmFormatacaoArquivo
    Inherits frmBase

    ''' <summary>
    ''' Each step is nested inside the previous step's successful query, and any failed insert jumps
    ''' to Exit_Sub, so a failure skips every later step. The field existence checks read
    ''' glbDatabase, while the inserts and link queries run against glbDataBaseEmpresa. Running it
    ''' twice adds nothing new, because every insert is guarded by an existence check.
    ''' </summary>
    Private Sub IncluirCampos()

        '''''''INCLUI CAMPO NÚMERO CONTACORRENTE PARA QUE POSSA SER UTILIZADO EM FORMATAÇÃO DO SAP''''''''''
        glbSQL = "Select * from CampoBaseDados where dsCampo ='Número ContaCorrente(Numérico)'"
        ' The field is matched by its description text, so a renamed dsCampo would cause a second
        ' copy to be inserted.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then
            ' EOF means the field does not exist yet; only then is a new code allocated and both
            ' rows inserted.
            If snpWork.EOF Then
                glbSQL = "Select max(cdCampo) as MaiorCodigo from CampoBaseDados"
                ' With no recordset argument the result lands in glbSnapShot, which the next lines
                ' clone before closing it.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then GoTo Exit_Sub
                glbSQL = " INSERT INTO CampoBaseDados (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
                ' The clone keeps MaiorCodigo readable after glbSnapShot is closed and reused,
                ' because both inserts below need the same value.
                snpWork1 = glbSnapShot.Clone()
                glbSnapShot.Close()
                ' The new code is the current maximum plus one, for example MaiorCodigo 130 gives
                ' cdCampo 131. The outcome of this insert is not checked, so the link insert below
                ' still runs if it fails.
                glbSQL = glbSQL & " values (" & CInt(snpWork1("MaiorCodigo").Value) + 1 & ",'Número ContaCorrente(Numérico)','GP','Funcionario','NrContaCorrente','N',12.00,0.00,0.00,' ',' ','N',0.00,0.00)"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                End If
                '''''''INCLUI CAMPO NÚMERO CONTACORRENTE NO TIPO DESTINO SAPDB PARA QUE POSSA SER UTILIZADO EM FORMATAÇÃO DO SAP''''''''''
                glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                ' The link uses the same max-plus-one value, so the field row and its type-6 link
                ' share the same cdCampo, 131 in the example above.
                glbSQL = glbSQL & " values (6," & CInt(snpWork1("MaiorCodigo").Value) + 1 & ")"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                snpWork1.Close()
            End If
            ' This close runs whether or not the field was inserted, so snpWork can be reused by
            ' the next lookup.
            snpWork.Close()
            '''''''INCLUI CAMPO NÚMERO MATRICULA PARA QUE POSSA SER UTILIZADO EM FORMATAÇÃO DO SAP''''''''''
            glbSQL = "Select * from CampoBaseDados where dsCampo ='Código Matrícula(Número)'"
            ' Same pattern as above for the matricula number field, stored on
            ' Funcionario.cdMatricula with size 6.
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then
                If snpWork.EOF Then
                    glbSQL = "Select max(cdCampo) as MaiorCodigo from CampoBaseDados"
                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then GoTo Exit_Sub
                    glbSQL = " INSERT INTO CampoBaseDados (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
                    snpWork1 = glbSnapShot.Clone()
                    glbSnapShot.Close()
                    glbSQL = glbSQL & " values (" & CInt(snpWork1("MaiorCodigo").Value) + 1 & ",'Código Matrícula(Número)','GP','Funcionario','cdMatricula','N',6.00,0.00,0.00,' ',' ','N',0.00,0.00)"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    End If
                    '''''''INCLUI CAMPO NÚMERO MATRICULA NO TIPO DESTINO SAPDB PARA QUE POSSA SER UTILIZADO EM FORMATAÇÃO DO SAP''''''''''
                    glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                    glbSQL = glbSQL & " values (6," & CInt(snpWork1("MaiorCodigo").Value) + 1 & ")"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                    snpWork1.Close()
                End If
                snpWork.Close()
                '''''''INCLUI CAMPO NÚMERO MATRICULA GP PARA QUE POSSA SER UTILIZADO EM FORMATAÇÃO DO SAP''''''''''
                glbSQL = "Select * from CampoBaseDados where dsCampo ='Código Matrícula(Dígito)'"
                ' Same pattern again for the matricula digit field. It points to the same column,
                ' cdMatricula with size 6, as the previous field and differs only in dsCampo.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then
                    If snpWork.EOF Then
                        glbSQL = "Select max(cdCampo) as MaiorCodigo from CampoBaseDados"
                        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then GoTo Exit_Sub
                        glbSQL = " INSERT INTO CampoBaseDados (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
                        snpWork1 = glbSnapShot.Clone()
                        glbSnapShot.Close()
                        glbSQL = glbSQL & " values (" & CInt(snpWork1("MaiorCodigo").Value) + 1 & ",'Código Matrícula(Dígito)','GP','Funcionario','cdMatricula','N',6.00,0.00,0.00,' ',' ','N',0.00,0.00)"
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        End If
                        '''''''INCLUI CAMPO NÚMERO MATRICULA GP NO TIPO DESTINO SAPDB PARA QUE POSSA SER UTILIZADO EM FORMATAÇÃO DO SAP''''''''''
                        glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                        glbSQL = glbSQL & " values (6," & CInt(snpWork1("MaiorCodigo").Value) + 1 & ")"
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                        snpWork1.Close()
                    End If
                    snpWork.Close()
                    '''''''INCLUI OS CAMPOS TIPOS DE EMPREGADOS PARA QUE POSSA SER UTILIZADO EM FORMATAÇÃO DO SAP''''''''''
                    glbSQL = "select * from TipoRelatorioXCampo"
                    glbSQL = glbSQL & " where cdTipoRelatorio = 6 "
                    glbSQL = glbSQL & " and cdCampo = 13"
                    ' The link (6, 13) acts as the marker for the whole batch below. If it already
                    ' exists, none of the ten inserts run.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        If glbSnapShot.EOF Then
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            ' The ten links are added in this fixed order: 53, 8, 13, 122, 121,
                            ' 123, 124, 118, 127, 120. Link 13 is the marker, so if an insert
                            ' fails before it, a later run repeats the earlier inserts.
                            glbSQL = glbSQL & " values (6,53)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            glbSQL = glbSQL & " values (6,8)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            glbSQL = glbSQL & " values (6,13)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            glbSQL = glbSQL & " values (6,122)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            glbSQL = glbSQL & " values (6,121)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            glbSQL = glbSQL & " values (6,123)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            glbSQL = glbSQL & " values (6,124)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            glbSQL = glbSQL & " values (6,118)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            glbSQL = glbSQL & " values (6,127)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                            glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
                            glbSQL = glbSQL & " values (6,120)"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                        End If
                        ' This close runs whether or not the batch was inserted, so the Dirf query
                        ' below can take over glbSnapShot.
                        glbSnapShot.Close()
                        ' Selects every type-6 link whose field belongs to table Dirf. This runs
                        ' on every call, so such links never survive IncluirCampos.
                        glbSQL = "Select TipoRelatorioXCampo.* from CampoBaseDados, TipoRelatorioXCampo"
                        glbSQL = glbSQL & " where nmtabela = 'Dirf'"
                        glbSQL = glbSQL & " and TipoRelatorioXCampo.cdCampo = CampoBaseDados.cdcampo"
                        glbSQL = glbSQL & " and TipoRelatorioXCampo.cdTipoRelatorio = 6"
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            ' Each link found is deleted by its own statement built from the
                            ' current row's two key values. A failed delete ends the whole
                            ' routine.
                            While Not glbSnapShot.EOF
                                glbSQL = "Delete from TipoRelatorioXCampo"
                                glbSQL = glbSQL & " Where cdTipoRelatorio = " & CInt(glbSnapShot("cdTipoRelatorio").Value)
                                glbSQL = glbSQL & " and cdCampo = " & CInt(glbSnapShot("cdCampo").Value)
                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then GoTo Exit_Sub
                                glbSnapShot.MoveNext()
                            End While
                            glbSnapShot.Close()
                        End If
                    End If
                End If
            End If
        End If
' Target of every GoTo above. The recordsets open at that moment are left as they are.
Exit_Sub:
    End Sub
    ''' <summary>
    ''' Writes into mskCdFormatacao the lowest free formatting code, capped at 999. The query looks
    ''' at every row of Formatacao without filtering by formatting type.
    ''' </summary>
    Private Sub sequencia()
        Dim snpSequencia As DAORecordset = Nothing
        ' The first branch yields 1 when code 1 is missing. It returns a row only when Formatacao
        ' has at least one row, and UNION collapses the duplicates into one.
        glbSQL = "Select 1 AS ProximoHorario FROM Formatacao WHERE NOT EXISTS (SELECT 1 FROM Formatacao WHERE cdFormatacao = 1) UNION"
        glbSQL = glbSQL & " Select MIN(cdFormatacao)+1 as ProximoHorario"
        glbSQL = glbSQL & " From Formatacao LC1"
        ' The second branch takes the smallest code whose successor is missing. For codes 1, 2, 3
        ' and 5 the candidates are 3 and 5, so the result is 4.
        glbSQL = glbSQL & " Where Not Exists (Select 1 From Formatacao LC2 Where (LC1.cdFormatacao+1) = LC2.cdFormatacao)"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpSequencia) Then
            ' Only the first returned row is read. An empty table makes MIN return NULL, which
            ' falls to the else branch and yields 1.
            If Not snpSequencia.EOF And Not IsNull(snpSequencia("ProximoHorario").Value) Then
                ' Results above 999 are replaced by "999". For example, with codes 1 to 999 all
                ' taken the query returns 1000, which is shown as 999.
                If CInt(snpSequencia("ProximoHorario").Value) <= 999 Then
                    mskCdFormatacao.Text = snpSequencia("ProximoHorario").Value
                Else
                    mskCdFormatacao.Text = "999"
                End If
            Else
                mskCdFormatacao.Text = "1"
            End If
            snpSequencia.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns "Não Cadastrado" when no row matches both the code and the current
    ''' glbTipoFormatacao. If the query itself fails, it returns Nothing, the default for a String
    ''' function.
    ''' </summary>
    Private Function funPegaNomeFormato(ByVal pFormato As Integer) As String
        glbSQL = "SELECT dsFormatacao FROM Formatacao"
        glbSQL = glbSQL & " WHERE cdFormatacao = " & pFormato
        glbSQL = glbSQL & " and cdTipoFormatacao = " & glbTipoFormatacao
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFormatacao) Then
            If snpFormatacao.EOF Then
                funPegaNomeFormato = "Não Cadastrado"
            Else
                funPegaNomeFormato = snpFormatacao("dsFormatacao").Value
            End If
            snpFormatacao.Close()
        End If
    End Function
    ''' <summary>
    ''' Maps 1, 2 and 3 to the header, detail and trailer labels. Any other value returns Nothing.
    ''' </summary>
    Private Function funPegaNomeLinha(ByVal PTipoRegistro As Integer) As String
        If PTipoRegistro = 1 Then funPegaNomeLinha = "Header"
        If PTipoRegistro = 2 Then funPegaNomeLinha = "Detalhe"
        If PTipoRegistro = 3 Then funPegaNomeLinha = "Trailer"
    End Function
    ''' <summary>
    ''' Returns nrDecimais for the field, or 0 when the field is absent or the query fails.
    ''' </summary>
    Private Function funPegaNumeroDecimais(ByVal PCampo As Integer) As Short
        glbSQL = "SELECT nrDecimais FROM CampoBaseDados"
        glbSQL = glbSQL & " WHERE cdCampo = " & PCampo
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpCampoBaseDados) Then
            If snpCampoBaseDados.EOF Then
                funPegaNumeroDecimais = 0
            Else
                funPegaNumeroDecimais = snpCampoBaseDados("nrDecimais").Value
            End If
            ' Field 9005 always reports 2 decimals, whatever the catalog says, but only when the
            ' query succeeded.
            If PCampo = 9005 Then funPegaNumeroDecimais = 2
            snpCampoBaseDados.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns tpCampo from the catalog, or "0" when the field is absent. For the codes listed
    ''' below, the fixed type wins even when the catalog has no row. If the query fails, the
    ''' function returns Nothing and no override applies.
    ''' </summary>
    Private Function funPegaTipoCampo(ByVal PCampo As Integer) As String
        glbSQL = "SELECT tpCampo FROM CampoBaseDados"                                'pega o tpCampo
        glbSQL = glbSQL & " WHERE cdCampo = " & PCampo
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpCampoBaseDados) Then
            If snpCampoBaseDados.EOF Then
                funPegaTipoCampo = "0"
            Else
                funPegaTipoCampo = snpCampoBaseDados("tpCampo").Value
            End If
            snpCampoBaseDados.Close()
            ' VB Select Case does not fall through, so each case returns only its own value. Codes
            ' not listed keep the catalog value.
            Select Case PCampo
                ' This case has no body, so 9009 keeps whatever the catalog lookup returned. The
                ' Return "A" below belongs to 9999 only.
                Case 9009 'Num Dias Trab                       *ESOCIAL*
                Case 9999 'Código Matrícula(Número)            *ESOCIAL*
                    Return "A"
                Case 9001 'Tipo Folha Envio                    *ESOCIAL*
                    Return "D"
                Case 9002 'Identificador Folha de Envio        *ESOCIAL*
                    Return "A"
                Case 9003 'Ano                                 *ESOCIAL*
                    Return "N"
                Case 9004 'Competência                         *ESOCIAL*
                    Return "A"
                Case 9005 'Nr Decimais                         *ESOCIAL*
                    Return "N"
                Case 9006 'Valor                               *ESOCIAL*
                    Return "N"
                Case 9007 'Debêntures                          *ESOCIAL*
                    Return "N"
                Case 9008 'Descrição                           *ESOCIAL*
                    Return "A"
                Case 9010 ' Código Antigo                      *ESOCIAL*
                    Return "N"

            End Select
        End If
    End Function

End Class
