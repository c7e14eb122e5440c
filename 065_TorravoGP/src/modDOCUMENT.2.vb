' Builds a grid of monthly values by year for the current row of snpFuncionarioHabilita, then
' writes the grid as rows into the per-user work table FDWORK41_ plus glbCdUsuario.
' Query_CTC_Valor_Monta first narrows the requested period to that row's dtAdmissao and
' dtRescisao. It then reads the verba code from CTCParametro and loads the matching
' FichaFinanceira records in date order. Those records fill up to five year columns by twelve
' month rows. When a sixth year appears, the grid is written out as fourteen rows and started
' again, and the last grid is written after the loop.
Option Explicit On
Option Strict Off

Imports GP.Dominio
Imports GP.DAO
Imports SULibrary

Partial Public Module modDOCUMENT

    ''' <summary>
    ''' The start is the first of the month of the later of dtAdmissao and parDataInicio. The end is
    ''' the first of the month of pardataFim when it is before dtRescisao. Otherwise it is
    ''' dtRescisao, or glbDtRef when dtRescisao is not a date. Dates are compared as yyyymmdd text
    ''' so that text order matches calendar order. For example, admission 15/03/2018 with
    ''' parDataInicio 01/01/2017 gives 01/03/2018.
    ''' </summary>
    Private Sub Query_CTC_Valor_Monta(ByVal parDataInicio As Object, ByVal pardataFim As Object)
        Dim lstQuery(,) As typDadosCTC
        Dim snpQuery As VBLibrary.DAORecordset
        Dim vParData01 As Object
        Dim vParData02 As Object
        Dim parVerba As Object

        If (VBLibrary.VB6Methods.IsDate6(parDataInicio)) Then
            If (VBLibrary.VB6Methods.Format6(snpFuncionarioHabilita("dtAdmissao").Value, "yyyymmdd", 0, 0) > VBLibrary.VB6Methods.Format6(parDataInicio, "yyyymmdd", 0, 0)) Then
                vParData01 = "01/" & VBLibrary.VB6Methods.Format6(snpFuncionarioHabilita("dtAdmissao").Value, "mm/yyyy", 0, 0)
            Else
                vParData01 = "01/" & VBLibrary.VB6Methods.Format6(parDataInicio, "mm/yyyy", 0, 0)
            End If
        Else
            vParData01 = "01/" & VBLibrary.VB6Methods.Format6(snpFuncionarioHabilita("dtAdmissao").Value, "mm/yyyy", 0, 0)
        End If

        If (VBLibrary.VB6Methods.IsDate6(pardataFim)) Then
            If (VBLibrary.VB6Methods.Format6(pardataFim, "yyyymmdd", 0, 0) < VBLibrary.VB6Methods.Format6(snpFuncionarioHabilita("dtRescisao").Value, "yyyymmdd", 0, 0)) Then
                vParData02 = "01/" & VBLibrary.VB6Methods.Format6(pardataFim, "mm/yyyy", 0, 0)
            Else
                If (VBLibrary.VB6Methods.IsDate6(snpFuncionarioHabilita("dtRescisao").Value)) Then
                    vParData02 = "01/" & VBLibrary.VB6Methods.Format6(snpFuncionarioHabilita("dtRescisao").Value, "mm/yyyy", 0, 0)
                Else
                    vParData02 = "01/" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                End If
            End If
        Else
            If (VBLibrary.VB6Methods.IsDate6(snpFuncionarioHabilita("dtRescisao").Value)) Then
                vParData02 = "01/" & VBLibrary.VB6Methods.Format6(snpFuncionarioHabilita("dtRescisao").Value, "mm/yyyy", 0, 0)
            Else
                vParData02 = "01/" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
            End If

        End If

        glbSQL = "SELECT * FROM CTCParametro"

        Dim vAno As Short

        ' If either query cannot be opened, the routine returns without inserting anything.
        If Not (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpQuery)) Then
            Exit Sub
        End If

        ' Only the first CTCParametro row is read. With no rows, the verba filter stays 0.
        parVerba = 0
        If (Not snpQuery.EOF) Then
            parVerba = snpQuery("cdVerbaFundo").Value
        End If
        snpQuery.Close()
        ' Rows are limited to the current cdMatricula and Sqcontrato, the window above, the verba,
        ' and tpCalculo 9 or 10. The sort by dtCompetencia matters because the loop below groups
        ' years by watching for a change.
        glbSQL = "SELECT * FROM FichaFinanceira"
        glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " and dtCompetencia BETWEEN " & "#" & VBLibrary.VB6Methods.Format6(vParData01, "mm/dd/yyyy", 0, 0) & "#" & " AND " & "#" & VBLibrary.VB6Methods.Format6(vParData02, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and cdVerba =" & parVerba
        glbSQL = glbSQL & " and (tpCalculo = 9 or tpCalculo = 10)"
        glbSQL = glbSQL & " order by dtCompetencia"

        If Not (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpQuery)) Then
            Exit Sub
        End If

        ' Both dimensions start at 0. Year columns use 1 to 5 and month rows use 1 to 12, while
        ' row 0 holds each column's year for the header. ReDim also empties the grid.
        ReDim lstQuery(5, 12)

        ' Seeding vAno with the first record's year keeps that record from counting as a year
        ' change.
        If (Not snpQuery.EOF) Then
            vAno = Year(snpQuery("DtCompetencia").Value)
        End If

        Dim contAno As Short
        Dim mes As Short
        Dim contReg As Short
        Dim Coluna As Short

        contAno = 1
        mes = 1
        contReg = 0
        ' contAno moves by one for each distinct year present, not for each calendar year, so a
        ' missing year leaves no empty column. A second record for the same month and year
        ' overwrites the earlier Valor.
        Do While Not snpQuery.EOF
            If (vAno <> Year(snpQuery("DtCompetencia").Value)) Then
                vAno = Year(snpQuery("DtCompetencia").Value)
                contAno = contAno + 1
                ' Example: records for 2015 to 2021 fill columns 1 to 5 with 2015 to 2019. When
                ' 2020 arrives, contAno reaches 6, so rows 1 to 14 are written, the grid is reset,
                ' and 2020 goes into column 1.
                If (contAno > 5) Then
                    contReg = contReg + 1
                    'Linha com a nome do meses
                    If Not (supCreateRecordset("INSERT INTO FDWORK41_" & glbCdUsuario & "(nrSequencia," & "coluna0," & "coluna1," & "coluna2," & "coluna3," & "coluna4," & "coluna5" & ") values (" & contReg & "," & "'Mês'," & "'Ano: " & lstQuery(1, 0).Ano & "'," & "'Ano: " & lstQuery(2, 0).Ano & "'," & "'Ano: " & lstQuery(3, 0).Ano & "'," & "'Ano: " & lstQuery(4, 0).Ano & "'," & "'Ano: " & lstQuery(5, 0).Ano & "'" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) Then
                    End If

                    ' Each block has three parts: the year header, a row labelled Valor, and
                    ' twelve month rows. nrSequencia keeps counting across blocks.
                    contReg = contReg + 1
                    If Not (supCreateRecordset("INSERT INTO FDWORK41_" & glbCdUsuario & "(nrSequencia," & "coluna0," & "coluna1," & "coluna2," & "coluna3," & "coluna4," & "coluna5" & ") values (" & contReg & "," & "' '," & "'Valor'," & "'Valor'," & "'Valor'," & "'Valor'," & "'Valor'" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) Then
                    End If

                    For Coluna = 1 To 12
                        contReg = contReg + 1
                        If Not (supCreateRecordset("INSERT INTO FDWORK41_" & glbCdUsuario & "(nrSequencia," & "coluna0," & "coluna1," & "coluna2," & "coluna3," & "coluna4," & "coluna5" & ") values (" & contReg & "," & "'" & MesExtenso(Coluna) & "'," & "'" & lstQuery(1, Coluna).Valor & "'," & "'" & lstQuery(2, Coluna).Valor & "'," & "'" & lstQuery(3, Coluna).Valor & "'," & "'" & lstQuery(4, Coluna).Valor & "'," & "'" & lstQuery(5, Coluna).Valor & "'" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) Then
                        End If
                    Next Coluna
                    ' The reset happens before the current record is stored below, so the record
                    ' that started the new year lands in column 1.
                    contAno = 1
                    ReDim lstQuery(5, 12)
                End If
            End If
            mes = Month(snpQuery("DtCompetencia").Value)
            lstQuery(contAno, 0).Ano = Year(snpQuery("DtCompetencia").Value)
            lstQuery(contAno, mes).Ano = Year(snpQuery("DtCompetencia").Value)
            lstQuery(contAno, mes).mes = Month(snpQuery("DtCompetencia").Value)
            ' Values are stored as formatted text, for example 1234.5 becomes 1,234.50, and are
            ' inserted as quoted strings.
            lstQuery(contAno, mes).Valor = VBLibrary.VB6Methods.Format6(snpQuery("vlMensal").Value, "###,##0.00", 0, 0)
            snpQuery.MoveNext()
        Loop

        snpQuery.Close()

        ' This last block is always written, even when no records matched. Columns without data,
        ' and the years of an empty grid, come out blank.
        contReg = contReg + 1
        If Not (supCreateRecordset("INSERT INTO FDWORK41_" & glbCdUsuario & "(nrSequencia," & "coluna0," & "coluna1," & "coluna2," & "coluna3," & "coluna4," & "coluna5" & ") values (" & contReg & "," & "'Mês'," & "'Ano: " & lstQuery(1, 0).Ano & "'," & "'Ano: " & lstQuery(2, 0).Ano & "'," & "'Ano: " & lstQuery(3, 0).Ano & "'," & "'Ano: " & lstQuery(4, 0).Ano & "'," & "'Ano: " & lstQuery(5, 0).Ano & "'" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) Then
        End If

        'linha com os valores
        contReg = contReg + 1
        If Not (supCreateRecordset("INSERT INTO FDWORK41_" & glbCdUsuario & "(nrSequencia," & "coluna0," & "coluna1," & "coluna2," & "coluna3," & "coluna4," & "coluna5" & ") values (" & contReg & "," & "' '," & "'Valor'," & "'Valor'," & "'Valor'," & "'Valor'," & "'Valor'" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) Then
        End If

        ' Months with no record give an empty value in their cell.
        For Coluna = 1 To 12
            contReg = contReg + 1
            If Not (supCreateRecordset("INSERT INTO FDWORK41_" & glbCdUsuario & "(nrSequencia," & "coluna0," & "coluna1," & "coluna2," & "coluna3," & "coluna4," & "coluna5" & ") values (" & contReg & "," & "'" & MesExtenso(Coluna) & "'," & "'" & lstQuery(1, Coluna).Valor & "'," & "'" & lstQuery(2, Coluna).Valor & "'," & "'" & lstQuery(3, Coluna).Valor & "'," & "'" & lstQuery(4, Coluna).Valor & "'," & "'" & lstQuery(5, Coluna).Valor & "'" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) Then
            End If
        Next Coluna

    End Sub


End Module
