' Writes, for the employee currently under snpFuncionario, one row per qualifying registration
' change of the current competence into the work table named by LocNomeTabela.
' ProcessaAltercaoCadastral reads the matching HistoricoAlteracaoCadastral rows in ascending code
' order. For each row it builds an INSERT that copies the employee's identification, address and
' contract fields, plus the change code and its previous content. Code 999 becomes a row with
' classification 2 and register 14; each other selected code becomes classification 1 and register
' 13, and each kind is limited to its own set of worker categories. The caller must position
' snpFuncionario and set locDtCompetencia, LocNomeTabela and LocTotalizaFilial first, and glbSQL
' is overwritten along the way.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrGeracaoGfip
    Inherits SUControlador


    ''' <summary>
    ''' Numbers the rows it inserts through the class-level LocCdContador1, which it resets itself,
    ''' so the sequence restarts at 1 for every employee and contract it is called for.
    ''' </summary>
    Private Sub ProcessaAltercaoCadastral()
        'On Error Resume Next
        Dim o
        Dim s As Double
        
        ' When chkCompetencia13 is checked the method returns before querying, so no change rows
        ' are written for that run.
        If chkCompetencia13.Value Then
            Return
        End If
        
        ' The history rows are limited to the current employee and contract, read from the current
        ' record of snpFuncionario.
        glbSQL = "SELECT * FROM HistoricoAlteracaoCadastral WHERE "
        glbSQL &= "cdMatricula = " & snpFuncionario("cdMatricula").Value & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value

        ' Both date conditions must hold, so a competence equal to locDtCompetencia but not later
        ' than the fixed literal date returns no rows; dates are sent as #mm/dd/yyyy# literals.
        glbSQL &= " AND DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " AND DtCompetencia > #" & CDate6(Format6("01/09/2000", "mm/dd/yyyy", 0, 0)) & "#"

        ' Only these eight change codes are read; ordering by code makes 999 the last one
        ' processed, so its row takes the highest NrSequencia.
        glbSQL &= " AND (CdAlteraCadastro = 403 "
        glbSQL &= "  OR  CdAlteraCadastro = 404 "
        glbSQL &= "  OR  CdAlteraCadastro = 405 "
        glbSQL &= "  OR  CdAlteraCadastro = 406 "
        glbSQL &= "  OR  CdAlteraCadastro = 408 "
        glbSQL &= "  OR  CdAlteraCadastro = 427 "
        glbSQL &= "  OR  CdAlteraCadastro = 999 "
        glbSQL &= "  OR  CdAlteraCadastro = 428) order by CdAlteraCadastro"
        
        ' If the history query cannot be opened, nothing is inserted and the counter keeps its
        ' previous value.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpHistoricoAlteracaoCadastral) Then
            Exit Sub
        End If
        
        ' The counter grows only when an INSERT is built, so history rows skipped by category
        ' leave no gap; e.g. codes 403, 427 and 999 for category 1 get sequences 1, 2 and 3 with
        ' registers 13, 13 and 14.
        LocCdContador1 = 0
        
        SnpHistoricoAlteracaoCadastral.MoveFirst()
        Do While SnpHistoricoAlteracaoCadastral.EOF = False
            
            ' Code 999 is handled apart from the other codes: different categories,
            ' classification, register, tomador default and null test.
            If SnpHistoricoAlteracaoCadastral("CdAlteraCadastro").Value = 999 Then
                
                ' The raw field value is compared here, and any category outside this list falls
                ' to the empty Case Else, so no row is written for it.
                Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                    Case 1 , 2 , 3 , 4 , 5, 11, 12
                        glbSQL = "INSERT INTO " & LocNomeTabela & " ("
                        glbSQL &= "CdClassificacao, "
                        glbSQL &= "TpInscricao, "
                        glbSQL &= "NrInscricao, "
                        glbSQL &= "NrInscricaoFilial, "
                        glbSQL &= "TpInscricaoTomador, "
                        glbSQL &= "NrInscricaoTomador, "
                        glbSQL &= "NrPis, "
                        glbSQL &= "DtAdmissao, "
                        glbSQL &= "CdCategoriaTrabalhador, "
                        glbSQL &= "cdRegistro, "
                        glbSQL &= "NrSequencia, "
                        glbSQL &= "cdMatricula, "
                        glbSQL &= "sqContrato, "
                        glbSQL &= "CdPessoa, "
                        glbSQL &= "nmFuncionario, "
                        glbSQL &= "DtRescisao, "
                        glbSQL &= "DtNascimento, "
                        glbSQL &= "DtOpcaoFgts, "
                        glbSQL &= "NrCarteiraProf, "
                        glbSQL &= "NrSerieCarteiraProf, "
                        glbSQL &= "TpCalculo, "
                        glbSQL &= "NrContaFgts, "
                        glbSQL &= "CdPais, "
                        glbSQL &= "CdUf, "
                        glbSQL &= "CdMunicipio, "
                        glbSQL &= "CdLogradouro, "
                        glbSQL &= "NrSegmento, "
                        glbSQL &= "NrEndereco, "
                        glbSQL &= "DsComplLogradouro, "
                        glbSQL &= "cdAgenteNocivo, "
                        glbSQL &= "cdCargo, "
                        glbSQL &= "cdFuncaoCargo, "
                        glbSQL &= "cdFilial, "
                        glbSQL &= "CdLocal, "
                        glbSQL &= "TpFgts, "
                        glbSQL &= "TpInss, "
                        glbSQL &= "cdLotacao, "
                        glbSQL &= "CdTomador, "
                        glbSQL &= "inSituacaoFuncional, "
                        glbSQL &= "CdAlteracao, "
                        glbSQL &= "DsConteudo, "
                        glbSQL &= "inprodutorrural, "
                        glbSQL &= "idEntidadeExterna, "
                        glbSQL &= "idMatriculaCalculoComplementar, "
                        glbSQL &= "cdRegistroAnterior, "
                        glbSQL &= "Idexistemverbasbaseretificacao "
                        glbSQL &= ") "
                        glbSQL &= "VALUES ("
                        ' Classification 2 marks rows built from code 999; the other branch writes
                        ' 1.
                        glbSQL &= 2
                        glbSQL &= ", " & snpFuncionario("tpInscricao").Value
                        glbSQL &= ", " & snpFuncionario("nrInscricao").Value

                        ' Without branch totalling the filial number repeats nrInscricao; with it,
                        ' the first 8 digits of nrInscricao padded to 14 are joined to the first 6
                        ' characters of NrInscricaoFilial padded to 6, e.g. 1234567000189 and
                        ' "000289" give 01234567000289.
                        If LocTotalizaFilial = False Then
                            glbSQL &= ", " & snpFuncionario("nrInscricao").Value
                        Else
                            glbSQL &= ", " & Mid(Format6(snpFuncionario("nrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0)
                        End If

                        ' A non-numeric tomador type writes zero for both tomador columns in this
                        ' branch, where the other branch copies the employer's own inscription
                        ' instead.
                        If IsNumeric6(snpFuncionario("TpInscricaoTomador").Value) Then
                            glbSQL &= ", " & snpFuncionario("TpInscricaoTomador").Value
                            glbSQL &= ", " & snpFuncionario("nrInscricaoTomador").Value
                        Else
                            glbSQL &= ", 0"
                            glbSQL &= ", 0"
                        End If

                        ' Val makes a text category "11" match too; category 11 sends cdCI in the
                        ' NrPis column instead of the PIS number.
                        Select Case Val(snpFuncionario("cdCategoriaTrabalhador").Value)

                            Case 11
                                glbSQL &= ", " & snpFuncionario("cdCI").Value
                            Case Else
                                glbSQL &= ", " & snpFuncionario("nrPis").Value
                        End Select
                        
                        ' Admission and birth dates are formatted without an IsDate6 test, unlike
                        ' the rescission and FGTS option dates below, which fall back to null.
                        glbSQL &= ", #" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= ", " & snpFuncionario("cdCategoriaTrabalhador").Value
                        
                        ' Register 14 goes with code 999 rows, and the counter is raised just
                        ' before its value is written as NrSequencia.
                        glbSQL &= ", 14"
                        LocCdContador1 += 1
                        glbSQL &= ", " & LocCdContador1
                        glbSQL &= ", " & snpFuncionario("cdMatricula").Value
                        glbSQL &= ", " & snpFuncionario("Sqcontrato").Value
                        glbSQL &= ", " & snpFuncionario("cdPessoa").Value
                        ' Text values are wrapped in double-quote characters after passing through
                        ' supDuplicaAspas.
                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & Chr(34)

                        ' A missing or non-date rescission writes SQL null instead of a date
                        ' literal.
                        If IsDate6(snpFuncionario("dtRescisao").Value) Then
                            glbSQL &= ", #" & Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            glbSQL &= ", null "
                        End If

                        glbSQL &= ", #" & Format6(snpFuncionario("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#"

                        If IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                            glbSQL &= ", #" & Format6(snpFuncionario("DtOpcaoFgts").Value, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            glbSQL &= ", null "
                        End If

                        ' The work card number and series are cut to their first 14 and 5
                        ' characters before quoting.
                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(Left(snpFuncionario("NrCarteiraProf").Value, 14)) & Chr(34)
                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(Left(snpFuncionario("nrseriecarteiraprof").Value, 5)) & Chr(34)

                        glbSQL &= ", " & snpFuncionario("tpCalculo").Value
                        glbSQL &= ", " & snpFuncionario("NrContaFgts").Value
                        glbSQL &= ", " & snpFuncionario("cdPais").Value
                        glbSQL &= ", " & snpFuncionario("cdUF").Value
                        glbSQL &= ", " & snpFuncionario("cdMunicipio").Value
                        glbSQL &= ", " & snpFuncionario("cdLogradouro").Value

                        glbSQL &= ", " & snpFuncionario("nrSegmento").Value
                        glbSQL &= ", " & TrataNulo(snpFuncionario("NrEndereco").Value, "V")

                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("DsComplLogradouro").Value) & Chr(34)

                        glbSQL &= ", " & snpFuncionario("cdAgenteNocivo").Value
                        glbSQL &= ", " & snpFuncionario("cdCargo").Value

                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("cdFuncaoCargo").Value) & Chr(34)

                        glbSQL &= ", " & snpFuncionario("cdFilial").Value
                        glbSQL &= ", " & snpFuncionario("cdlocal").Value

                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("tpFGTS").Value) & Chr(34)
                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("TpInss").Value) & Chr(34)
                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("cdLotacao").Value) & Chr(34)

                        ' The CdTomador column receives cdEntidade, with 0 when it is null; the
                        ' other branch tests IsNumeric6 instead, so a non-null non-numeric value
                        ' is copied here but becomes 0 there.
                        If IsNull(snpFuncionario("cdEntidade").Value) = False Then
                            glbSQL &= ", " & snpFuncionario("cdEntidade").Value
                        Else
                            glbSQL &= ", 0"
                        End If

                        glbSQL &= ", " & snpFuncionario("inSituacaoFuncional").Value

                        ' CdAlteracao and DsConteudo come from the history row, the latter holding
                        ' the content before the change.
                        glbSQL &= ", " & SnpHistoricoAlteracaoCadastral("CdAlteraCadastro").Value

                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(SnpHistoricoAlteracaoCadastral("DsConteudoAnterior").Value) & Chr(34)

                        ' The five trailing values fill inprodutorrural, idEntidadeExterna,
                        ' idMatriculaCalculoComplementar, cdRegistroAnterior and
                        ' Idexistemverbasbaseretificacao in that order; cdRegistroAnterior gets a
                        ' one-space string.
                        glbSQL &= ", 0"
                        glbSQL &= ", 0"
                        glbSQL &= ",0 "
                        glbSQL &= ", " & Chr(34) & Space(1) & Chr(34)
                        glbSQL &= ", 0"
                        glbSQL &= ")"
                        
                        ' The INSERT runs against the work database; on failure the method ends at
                        ' once and the remaining history rows are not written.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                            Exit Sub
                        End If
                        
                    Case Else
                End Select

            Else
                
                ' Categories 11 to 17 get no row for codes other than 999, so categories 11 and 12
                ' only ever receive the 999 row.
                Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                    Case 11 , 12 , 13 , 14 , 15, 16, 17
                    Case Else
                        glbSQL = "INSERT INTO " & LocNomeTabela & " ("
                        glbSQL &= "CdClassificacao, "
                        glbSQL &= "TpInscricao, "
                        glbSQL &= "NrInscricao, "
                        glbSQL &= "NrInscricaoFilial, "
                        glbSQL &= "TpInscricaoTomador, "
                        glbSQL &= "NrInscricaoTomador, "
                        glbSQL &= "NrPis, "
                        glbSQL &= "DtAdmissao, "
                        glbSQL &= "CdCategoriaTrabalhador, "
                        ' This column list also carries cdCategoriaTrabalhador_eSocial, which the
                        ' 999 branch does not write.
                        glbSQL &= "cdCategoriaTrabalhador_eSocial, "
                        glbSQL &= "cdRegistro, "
                        glbSQL &= "NrSequencia, "
                        glbSQL &= "cdMatricula, "
                        glbSQL &= "sqContrato, "
                        glbSQL &= "CdPessoa, "
                        glbSQL &= "nmFuncionario, "
                        glbSQL &= "DtRescisao, "
                        glbSQL &= "DtNascimento, "
                        glbSQL &= "DtOpcaoFgts, "
                        glbSQL &= "NrCarteiraProf, "
                        glbSQL &= "NrSerieCarteiraProf, "
                        glbSQL &= "TpCalculo, "
                        glbSQL &= "NrContaFgts, "
                        glbSQL &= "CdPais, "
                        glbSQL &= "CdUf, "
                        glbSQL &= "CdMunicipio, "
                        glbSQL &= "CdLogradouro, "
                        glbSQL &= "NrSegmento, "
                        glbSQL &= "NrEndereco, "
                        glbSQL &= "DsComplLogradouro, "
                        glbSQL &= "cdAgenteNocivo, "
                        glbSQL &= "cdCargo, "
                        glbSQL &= "cdFuncaoCargo, "
                        glbSQL &= "cdFilial, "
                        glbSQL &= "CdLocal, "
                        glbSQL &= "TpFgts, "
                        glbSQL &= "TpInss, "
                        glbSQL &= "cdLotacao, "
                        glbSQL &= "CdTomador, "
                        glbSQL &= "inSituacaoFuncional, "
                        glbSQL &= "CdAlteracao, "
                        glbSQL &= "DsConteudo, "
                        glbSQL &= "inprodutorrural, "
                        glbSQL &= "idEntidadeExterna,"
                        glbSQL &= "idMatriculaCalculoComplementar, "
                        glbSQL &= "cdRegistroAnterior, "
                        glbSQL &= "Idexistemverbasbaseretificacao"
                        glbSQL &= ") "
                        glbSQL &= "VALUES ("
                        ' Classification 1 marks rows built from the non-999 change codes.
                        glbSQL &= 1
                        glbSQL &= ", " & snpFuncionario("tpInscricao").Value
                        glbSQL &= ", " & snpFuncionario("nrInscricao").Value
                        

                        If LocTotalizaFilial = False Then
                            glbSQL &= ", " & snpFuncionario("nrInscricao").Value
                        Else
                            glbSQL &= ", " & Mid(Format6(snpFuncionario("nrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0)
                        End If

                        If IsNumeric6(snpFuncionario("TpInscricaoTomador").Value) Then
                            glbSQL &= ", " & snpFuncionario("TpInscricaoTomador").Value
                            glbSQL &= ", " & snpFuncionario("nrInscricaoTomador").Value
                        Else
                            ' Without a numeric tomador type, the employer's own inscription type
                            ' and number fill the tomador columns.
                            glbSQL &= ", " & snpFuncionario("tpInscricao").Value
                            glbSQL &= ", " & snpFuncionario("nrInscricao").Value
                        End If
                        
                        
                        Select Case Val(snpFuncionario("cdCategoriaTrabalhador").Value)

                            Case 11
                                glbSQL &= ", " & snpFuncionario("cdCI").Value
                            Case Else
                                glbSQL &= ", " & snpFuncionario("nrPis").Value
                        End Select
                        
                        glbSQL &= ", #" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= ", " & snpFuncionario("cdCategoriaTrabalhador").Value
                        ' The eSocial category is written right after the ordinary category,
                        ' matching its place in the column list.
                        glbSQL &= ", " & snpFuncionario("cdCategoriaTrabalhador_eSocial").Value
                        
                        ' Register 13 goes with every non-999 change code, numbered from the same
                        ' counter as the 999 rows.
                        glbSQL &= ", 13"
                        LocCdContador1 += 1
                        glbSQL &= ", " & LocCdContador1
                        glbSQL &= ", " & snpFuncionario("cdMatricula").Value
                        glbSQL &= ", " & snpFuncionario("Sqcontrato").Value
                        glbSQL &= ", " & snpFuncionario("cdPessoa").Value
                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & Chr(34)

                        If IsDate6(snpFuncionario("dtRescisao").Value) Then
                            glbSQL &= ", #" & Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            glbSQL &= ", null "
                        End If

                        glbSQL &= ", #" & Format6(snpFuncionario("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#"

                        If IsDate6(snpFuncionario("DtOpcaoFgts").Value) Then
                            glbSQL &= ", #" & Format6(snpFuncionario("DtOpcaoFgts").Value, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            glbSQL &= ", null "
                        End If

                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(Left(snpFuncionario("NrCarteiraProf").Value, 14)) & Chr(34)
                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(Left(snpFuncionario("nrseriecarteiraprof").Value, 5)) & Chr(34)

                        glbSQL &= ", " & snpFuncionario("tpCalculo").Value
                        glbSQL &= ", " & snpFuncionario("NrContaFgts").Value
                        glbSQL &= ", " & snpFuncionario("cdPais").Value
                        glbSQL &= ", " & snpFuncionario("cdUF").Value
                        glbSQL &= ", " & snpFuncionario("cdMunicipio").Value
                        glbSQL &= ", " & snpFuncionario("cdLogradouro").Value

                        glbSQL &= ", " & snpFuncionario("nrSegmento").Value
                        glbSQL &= ", " & TrataNulo(snpFuncionario("NrEndereco").Value, "V")

                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("DsComplLogradouro").Value) & Chr(34)

                        glbSQL &= ", " & snpFuncionario("cdAgenteNocivo").Value
                        glbSQL &= ", " & snpFuncionario("cdCargo").Value

                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("cdFuncaoCargo").Value) & Chr(34)

                        glbSQL &= ", " & snpFuncionario("cdFilial").Value
                        glbSQL &= ", " & snpFuncionario("cdlocal").Value

                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("tpFGTS").Value) & Chr(34)
                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("TpInss").Value) & Chr(34)
                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(snpFuncionario("cdLotacao").Value) & Chr(34)

                        ' Here a non-numeric cdEntidade, null included, writes 0 to CdTomador.
                        If IsNumeric6(snpFuncionario("cdEntidade").Value) Then
                            glbSQL &= ", " & snpFuncionario("cdEntidade").Value
                        Else
                            glbSQL &= ", 0"
                        End If

                        glbSQL &= ", " & snpFuncionario("inSituacaoFuncional").Value

                        ' The change code and its previous content are copied from the current
                        ' history row exactly as in the 999 branch.
                        glbSQL &= ", " & SnpHistoricoAlteracaoCadastral("CdAlteraCadastro").Value

                        glbSQL &= ", " & Chr(34) & supDuplicaAspas(SnpHistoricoAlteracaoCadastral("DsConteudoAnterior").Value) & Chr(34)

                        ' Same trailing constants as the 999 branch, ending in the one-space
                        ' cdRegistroAnterior and a zero.
                        glbSQL &= ", 0"
                        glbSQL &= ", 0"
                        glbSQL &= ",0"
                        glbSQL &= ", " & Chr(34) & Space(1) & Chr(34)
                        glbSQL &= ", 0"
                        glbSQL &= ")"
                        
                        ' A failed INSERT ends the method at once, so later history rows are not
                        ' written.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                            Exit Sub
                        End If
                        
                End Select

            End If
            
                            
            ' Each history row is visited once, whether or not its category produced an INSERT.
            SnpHistoricoAlteracaoCadastral.MoveNext()
        Loop
        ' The history recordset is closed only when the loop finishes; the early exits on a failed
        ' INSERT return before this point.
        SnpHistoricoAlteracaoCadastral.Close()
        
    End Sub

End Class
