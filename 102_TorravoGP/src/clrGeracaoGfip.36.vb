' Copies each row of the snpAutonomo recordset into the work table named by LocNomeTabela as one
' classification-4 worker record, one INSERT per row. Each statement is built column by column in
' the shared glbSQL string: some values come from the row, some are fixed, and some depend on
' LocTotalizaFilial. The finished statement is passed to supCreateRecordset on the work database.
' The loop checks loccancela after each row, so a cancel stops it between inserts.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Walks snpAutonomo from its first row to EOF. Rows already inserted stay in the table if the
    ''' loop is cancelled.
    ''' </summary>
    Private Sub ProcessaAutonomo()
        Dim lcValor As Object

        ' Rewinds first, so every call starts from the first row whatever position earlier
        ' processing left the recordset in.
        snpAutonomo.MoveFirst()
        Do While Not snpAutonomo.EOF

            ' glbSQL is rebuilt from scratch for each row. The column list below and the VALUES
            ' list must stay in the same order, 46 entries each; adding a column means adding its
            ' value at the matching position.
            glbSQL = "INSERT INTO " & LocNomeTabela & " ("
            glbSQL = glbSQL & "CdClassificacao, "
            glbSQL = glbSQL & "TpInscricao, "
            glbSQL = glbSQL & "NrInscricao, "
            glbSQL = glbSQL & "NrInscricaoFilial, "
            glbSQL = glbSQL & "TpInscricaoTomador, "
            glbSQL = glbSQL & "NrInscricaoTomador, "
            glbSQL = glbSQL & "NrPis, "
            glbSQL = glbSQL & "DtAdmissao, "
            glbSQL = glbSQL & "CdCategoriaTrabalhador, "
            glbSQL = glbSQL & "CdRegistro, "
            glbSQL = glbSQL & "NrSequencia, "
            glbSQL = glbSQL & "cdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "CdPessoa, "
            glbSQL = glbSQL & "nmFuncionario, "
            glbSQL = glbSQL & "DtRescisao, "
            glbSQL = glbSQL & "DtNascimento, "
            glbSQL = glbSQL & "DtOpcaoFgts, "
            glbSQL = glbSQL & "NrCarteiraProf, "
            glbSQL = glbSQL & "NrSerieCarteiraProf, "
            glbSQL = glbSQL & "TpCalculo, "
            glbSQL = glbSQL & "NrContaFgts, "
            glbSQL = glbSQL & "CdPais, "
            glbSQL = glbSQL & "CdUf, "
            glbSQL = glbSQL & "CdMunicipio, "
            glbSQL = glbSQL & "CdLogradouro, "
            glbSQL = glbSQL & "NrSegmento, "
            glbSQL = glbSQL & "NrEndereco, "
            glbSQL = glbSQL & "DsComplLogradouro, "
            glbSQL = glbSQL & "cdAgenteNocivo, "
            glbSQL = glbSQL & "cdCargo, "
            glbSQL = glbSQL & "cdFuncaoCargo, "
            glbSQL = glbSQL & "cdFilial, "
            glbSQL = glbSQL & "CdLocal, "
            glbSQL = glbSQL & "TpFgts, "
            glbSQL = glbSQL & "TpInss, "
            glbSQL = glbSQL & "cdLotacao, "
            glbSQL = glbSQL & "CdTomador, "
            glbSQL = glbSQL & "inSituacaoFuncional, "
            glbSQL = glbSQL & "CdAlteracao, "
            glbSQL = glbSQL & "DsConteudo, "
            glbSQL = glbSQL & "inprodutorrural, "
            glbSQL = glbSQL & "idEntidadeExterna, "
            glbSQL = glbSQL & "idMatriculaCalculoComplementar, "
            glbSQL = glbSQL & "cdRegistroAnterior, "

            glbSQL = glbSQL & "Idexistemverbasbaseretificacao"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & "VALUES ("
            ' Fixed classification code 4 marks every row written here as coming from this
            ' autonomous-worker path.
            glbSQL = glbSQL & 4
            glbSQL = glbSQL & ", " & snpAutonomo.Fields("tpInscricao").Value
            glbSQL = glbSQL & ", " & snpAutonomo.Fields("nrInscricao").Value

            ' 16/04/2015 - OS 52967 - Preenchimento do campo NrInscricaoFilial para totalização por filial (Trazendo apenas 
            'os 8 primeiros números do CNPJ da Empresa mais os 6 do NrRegitrosEmpregados para identficar filial)
            If LocTotalizaFilial = False Then
                glbSQL = glbSQL & ", " & snpAutonomo.Fields("nrInscricao").Value
            Else
                ' Filial totalling builds the branch inscription from the first 8 digits of the
                ' 14-digit masked nrInscricao plus the first 6 characters of NrInscricaoFilial
                ' padded to 6. Example: 12345678000190 with filial 000190 gives 12345678000190,
                ' while filial 190 is padded to 000190.
                glbSQL = glbSQL & ", " & Mid(Format6(snpAutonomo.Fields("nrInscricao").Value, "00000000000000"), 1, 8) & Format6(Mid(snpAutonomo.Fields("NrInscricaoFilial").Value, 1, 6), "000000")
            End If

            glbSQL = glbSQL & ", " & snpAutonomo.Fields("tpInscricao").Value

            If LocTotalizaFilial = False Then
                ' The tomador inscription repeats the same choice as NrInscricaoFilial, so both
                ' columns always agree for a given row.
                glbSQL = glbSQL & ", " & snpAutonomo.Fields("nrInscricao").Value
            Else
                glbSQL = glbSQL & ", " & Mid(Format6(snpAutonomo.Fields("nrInscricao").Value, "00000000000000"), 1, 8) & Format6(Mid(snpAutonomo.Fields("NrInscricaoFilial").Value, 1, 6), "000000")
            End If
            'Dm 6700 - Não estava gerando o campo Matricula no arquivo GFIP
            glbSQL = glbSQL & ", " & If(Val(snpAutonomo.Fields("Nrinscricaoestadual").Value) > 0, snpAutonomo.Fields("Nrinscricaoestadual").Value, 0)
            ' DtAdmissao is written as null, and so are DtRescisao, DtNascimento and DtOpcaoFgts
            ' further down.
            glbSQL = glbSQL & ", " & "null "
            ' A non-positive or non-numeric category falls back to 0 instead of inserting an empty
            ' value.
            glbSQL = glbSQL & ", " & If(Val(snpAutonomo.Fields("cdCategoriaTrabalhador").Value) > 0, snpAutonomo.Fields("cdCategoriaTrabalhador").Value, 0)
            ' CdRegistro is fixed at 30 with sequence 1. The row's cdEntidade fills cdMatricula,
            ' and sqContrato and CdPessoa are 0.
            glbSQL = glbSQL & ", " & 30
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & snpAutonomo.Fields("cdEntidade").Value
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpAutonomo.Fields("NmEntidade").Value) & Chr(34)

            'Dm 6700 
            glbSQL = glbSQL & ", " & "null "
            glbSQL = glbSQL & ", " & "null "
            glbSQL = glbSQL & ", " & "null "
            ' Carteira number and series get a single space rather than null.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34)
            'fim DM 6700
            glbSQL = glbSQL & ", " & 9
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & snpAutonomo.Fields("cdPais").Value
            glbSQL = glbSQL & ", " & snpAutonomo.Fields("cdUF").Value
            glbSQL = glbSQL & ", " & snpAutonomo.Fields("cdMunicipio").Value
            glbSQL = glbSQL & ", " & snpAutonomo.Fields("cdLogradouro").Value
            glbSQL = glbSQL & ", " & snpAutonomo.Fields("nrSegmento").Value
            glbSQL = glbSQL & ", " & modComum.TrataNulo(snpAutonomo.Fields("NrEndereco").Value, "V")
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpAutonomo.Fields("Dscomplemento").Value) & Chr(34)
            ' A null agente nocivo becomes 0. The CBO group is then formatted with the five-zero
            ' mask into cdCargo.
            glbSQL = glbSQL & ", " & If(IsNull(snpAutonomo.Fields("cdAgenteNocivo").Value) = True, 0, snpAutonomo.Fields("cdAgenteNocivo").Value)
            glbSQL = glbSQL & ", " & Format6(snpAutonomo.Fields("cdGrupoCboCargo").Value, "00000")
            glbSQL = glbSQL & ", " & "' '"
            glbSQL = glbSQL & ", " & snpAutonomo.Fields("cdFilial").Value
            glbSQL = glbSQL & ", " & 0
            ' TpFgts, TpInss and cdLotacao get a single space. CdTomador, inSituacaoFuncional and
            ' CdAlteracao get 0, and DsConteudo gets a space.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34)
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34)
            ' OS 55989 - 03/09/2015 - Código do produtor rural a ser enviado na GFIP 2016, inserido na tab8_1_TrabalhadorNrb no campo inproducao
            If IsNull(snpAutonomo.Fields("Inprodutorrural").Value) = True Then 'Dm - 6627
                ' A null produtor rural indicator is stored as 0. Otherwise the field's value is
                ' used as is.
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & snpAutonomo.Fields("Inprodutorrural").Value
            End If
            ' Aqui termina a inserção para a OS 55989
            glbSQL = glbSQL & ", -1"
            glbSQL = glbSQL & ", 0"   '@IdMatriculaCalculoComplementar
            lcValor = snpAutonomo.Fields("cdRegistroanterior").Value
            ' cdRegistroAnterior is always quoted as text, whatever its value in the row.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(lcValor) & Chr(34)
            glbSQL = glbSQL & ", " & 0   '@Idexistemverbasbaseretificacao
            glbSQL = glbSQL & ")"
            ' Runs the completed INSERT for the current row before the cursor advances.
            Call supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)

            snpAutonomo.MoveNext()

            ' The cancel flag is tested only after the row has been inserted and the cursor moved.
            ' A cancel therefore never leaves a partial statement, but the rows written so far
            ' remain.
            If loccancela = -1 Then
                Exit Do
            End If
            ' Yields between rows, which gives other code a chance to set loccancela during a long
            ' run.
            DoEvents6()
        Loop

    End Sub

End Class
