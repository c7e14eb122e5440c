' Builds parts of a fixed-width CAGED-style export and prepares the data and screen state for it.
' The two GeraRegistroC_ methods append fixed-length segments to the shared locRegistro buffer,
' and LeituraCaged fills LocTotalB and LocTotalC from the company tables. MostraDados loads the
' grouped companies into locEmpresas, and LimpaEmpresas later walks that list to empty each
' company's CAGED table. The reference month field sets LocDtMovimento and the default file name,
' txtNMArquivo_Enter joins that name to locnmDir, and txtNMArquivo_Leave validates the path and
' enables the "Gera" button. Most methods share glbSQL and glbSnapShot, so each query overwrites
' the previous one.
Imports SULibrary

Partial Public Class clrGeracaoCaged
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Cleared by MostraDados, then set to a message saying either that the process has grouped
    ''' companies or that it is blocked under another company.
    ''' </summary>
    Public WithEvents lblmsgAgrupada As SUControls.ISULabel

#Region "Declaracao Variaveis"

    ' False = Caged


    '   Tipo da empresa (Normal=0 , Agrupadora=1 ,  Agrupada=2)

#End Region

    ' <summary>
    ' Criação do Registro C - Exame Toxicologico
    ' </summary>
    ' <remarks></remarks>
    Private Sub GeraRegistroC_ExameToxicologico()
        Dim RdoExame As VBLibrary.DAORecordset
        Dim lcdCbo As String
        Try
            'Esquema do layout
            'posição   | tamanho   | Conteúdo      Valores Aceitáveis
            '   1          17         N.Seq Exame             X Alfa
            '   18         8          Data Exame              DDMMAAAA
            '   26         14         CNPJ Laboratório        999.999./0001-99
            '   40         10         CRM Médico              9999999999
            '   51         2          UF CRM Médico           XX
            ' <summary>
            ' Trazendo CRM MEDICO do exame toxicológico com data mais nova
            ' </summary>
            ' <remarks></remarks>
            lcdCbo = VBLibrary.VB6Methods.Format6(snpCaged.Item("cdGrupoCboCargoCGD").Value, "0000", 0, 0) & VBLibrary.VB6Methods.Format6(snpCaged.Item("CdCBOCargoCGD").Value, "00", 0, 0)
            ' lcdCbo joins a four-digit group with a two-digit code, e.g. group 7823 and code 10
            ' give "782310", which matches the first Case. Only these listed occupations get exam
            ' data; every other one gets the blank segment.
            Select Case lcdCbo
                Case 782310, 782320, 782405, 782410, 782415, 782510, 782515
                    'Monta o SQL
                    glbSQL = "SELECT CODIGO_EXAME_TOXICOLOGICO, DATA_EXAME_MEDICO, CNPJ_LABORATORIO, NUMERO_CRM_MEDICO, UF_CRM_MEDICO " & _
                             " FROM CAGED_EXAME_TOXICOLOGICO, Funcionario, Pessoa"

                    glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
                    glbSQL = glbSQL & " AND CAGED_EXAME_TOXICOLOGICO.cdMatricula = funcionario.cdmatricula "
                    glbSQL = glbSQL & " AND CAGED_EXAME_TOXICOLOGICO.sqContrato = funcionario.sqContrato "
                    'SOMENTE PEGA O FUNCIONARIO DO REGISTRO C
                    glbSQL = glbSQL & " and pessoa.nmPessoa = """ & supDuplicaAspas(snpCaged.Item("nmFuncionarioCGD").Value) & """"
                    ' The exam rows are limited to the employee of the current snpCaged row,
                    ' matched by name and CPF through the Funcionario and Pessoa join.
                    glbSQL = glbSQL & " AND pessoa.nrCpf = " & snpCaged!CPFPessoa.Value

                    ' Newest exam first, so only the first row is read below.
                    glbSQL = glbSQL & " ORDER BY DATA_EXAME_MEDICO DESC "

                    ' If the query fails, the pointer is reset and nothing is appended, so
                    ' locRegistro gets no exam segment for this employee.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RdoExame) Then
                        VBLibrary.VB6Methods.Screen6.MousePointer = 0
                        Exit Sub
                    End If
                    If Not RdoExame.EOF Then
                        ' The text is cut or padded to exactly 17 characters, e.g. "AB123" becomes
                        ' "AB123" plus 12 spaces.
                        locRegistro &= Mid(RdoExame!CODIGO_EXAME_TOXICOLOGICO.Value, 1, 17) & Space(17 - VBLibrary.VB6Methods.Len6(Mid(RdoExame!CODIGO_EXAME_TOXICOLOGICO.Value, 1, 17)))
                        locRegistro &= VBLibrary.VB6Methods.Format6((RdoExame!DATA_EXAME_MEDICO.Value), "ddmmyyyy", 0, 0)
                        locRegistro &= VBLibrary.VB6Methods.Format6((RdoExame!CNPJ_LABORATORIO.Value), "00000000000000", 0, 0)
                        ' UF (2 characters) is written before the CRM number (10 characters).
                        ' Together with 17 + 8 + 14 this gives 51 characters, the same width as
                        ' the blank segment.
                        locRegistro &= UCase(RdoExame!UF_CRM_MEDICO.Value)
                        locRegistro &= Mid(RdoExame!NUMERO_CRM_MEDICO.Value, 1, 10) & Space(10 - VBLibrary.VB6Methods.Len6(Mid(RdoExame!NUMERO_CRM_MEDICO.Value, 1, 10)))
                    Else
                        ' When no exam is found, 51 spaces keep the following fields at their
                        ' fixed positions.
                        locRegistro &= Space(51)
                    End If
                    RdoExame.Close()

                Case Else
                    locRegistro &= Space(51)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ' <summary>
    ' Cria o Registro C - Tipo de Trabalho
    ' </summary>
    ' <remarks></remarks>
    Sub GeraRegistroC_TipoTrabalho()

        ' Each of the three one-character fields is written as the constant "2", whatever the
        ' employee, so the segment is always "222".
        Try

            'Esquema do layout
            'posição    | tamanho   | Conteúdo                      Valores Aceitáveis
            '   1               1       Numero                         N
            '   2               1       Tipo do Trabalho               N
            '   3               1       Regime de Trabalho             N

            locRegistro &= "2"
            locRegistro &= "2"
            locRegistro &= "2"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Works out how many C records and B records the file will hold, storing them in LocTotalC and
    ''' LocTotalB.
    ''' </summary>
    Private Sub LeituraCaged()

        Dim rdoRecordset As VBLibrary.DAORecordset
        Dim LocTipo As Integer
        Dim LocNrPis As Double
        Dim LocCdMotivo As Double

        Dim locTotalExclusao As Double
        LocNrPis = 0
        LocCdMotivo = 0
        locTotalExclusao = 0

        ' The table and sort order depend on the process type. The sort must put rows with the
        ' same PIS next to each other, because the loop below only compares each row with the one
        ' before it.
        If locProcessoAgrupada Then
            glbSQL = "Select NrPisCGD, CdMotivoCGD, tpCGD from CagedAgrupada " & _
                     "order by NrPisCGD, TpCGD"
        Else
            '   Se empresa normal  Ou seja, não é agrupada e nem agrupadora
            If locTipoEmpresa = 1 Then
                glbSQL = "Select NrPisCGD, CdMotivoCGD,tpCGD from Caged " & _
                    "order by NrPisCGD, TpCGD"
            Else
                ' Rows are grouped by inscription first, so equal PIS values are only adjacent
                ' within the same inscription.
                glbSQL = "Select NrPisCGD, CdMotivoCGD,tpCGD from Caged " & _
                   "order by NrInscricao, NrPisCGD, CdEmpresa, CdFilial, TpCGD"
            End If
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoRecordset) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        While Not rdoRecordset.EOF
            ' A row with the same PIS and motive as the previous row counts as a repeat. The one
            ' exception is when the previous row had type 2 and this row is an exclusion. E.g.
            ' three rows with PIS 5, motive 31 and type 1 give two repeats.
            If ((LocNrPis = rdoRecordset!NrPisCGD.Value) And (LocCdMotivo = rdoRecordset!CdMotivoCGD.Value)) Then
                If Not (LocTipo = 2 And (rdoRecordset!tpCGD.Value = Enums.TipoTransferencia.Exclusao)) Then
                    locTotalExclusao = locTotalExclusao + 1
                End If
            End If
            ' The previous-row values are kept for the next comparison. They start at zero, so the
            ' first row only matches if its PIS and motive are both zero.
            LocNrPis = rdoRecordset!NrPisCGD.Value
            LocCdMotivo = rdoRecordset!CdMotivoCGD.Value
            LocTipo = rdoRecordset!tpCGD.Value
            rdoRecordset.MoveNext()
        End While
        rdoRecordset.Close()

        If locProcessoAgrupada Then
            glbSQL = "SELECT CdEmpresa FROM CagedAgrupada"
        Else
            glbSQL = "SELECT CdEmpresa FROM CAGED"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoRecordset) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        If Not rdoRecordset.EOF Then
            If locTotalExclusao > 0 Then
                ' LocTotalC is all rows minus the counted repeats, e.g. 10 rows with 2 repeats
                ' give 8. With an empty table, LocTotalC keeps whatever value it had before.
                LocTotalC = (rdoRecordset.RecordCount - locTotalExclusao)
            Else
                LocTotalC = rdoRecordset.RecordCount
            End If
        End If

        rdoRecordset.Close()

        ' For a grouped process or company type 1 there is a single B record. Otherwise there is
        ' one B record for each distinct cdFilial in caged.
        If locProcessoAgrupada Or locTipoEmpresa = 1 Then
            LocTotalB = 1
        Else
            '   Para calcular quantidade de dados "B" --> Apenas para caged consolidada
            glbSQL = "SELECT cdFilial FROM caged GROUP BY cdFilial"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoRecordset) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            If Not rdoRecordset.EOF Then
                LocTotalB = rdoRecordset.RecordCount
            End If

            rdoRecordset.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns naEmpresa for the company code from RolEmpresas in the main database, or "" when
    ''' there is no row. It reuses the shared glbSnapShot, which is why MostraDados loops over a
    ''' different recordset while calling it.
    ''' </summary>
    Private Function LeituraEmpresas(PEmpresa) As String

        If Not supCreateRecordset("Select * from RolEmpresas where cdEmpresa =" & PEmpresa, 0, glbDatabase, _
                              glbDataBaseODBC, 2, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            LeituraEmpresas = glbSnapShot!naEmpresa.Value
        Else
            LeituraEmpresas = ""
        End If

        glbSnapShot.Close()

    End Function

    Private Sub LimpaEmpresas()

        Dim locContador

        ' Starts at index 1 because MostraDados leaves slot 0 of locEmpresas empty.
        For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(locEmpresas, 1)

            ' An empty message means the company opened; otherwise the message is shown and the
            ' loop moves to the next company.
            locMsg = Abre_EmpresaCaged(locEmpresas(locContador).campo1)

            If locMsg = "" Then
                glbSQL = "DELETE * FROM CAGED"

                If supAmbienteDesktop() Then pnlProcesso.Caption = "Delete CAGED-" & VBLibrary.VB6Methods.Format6(locEmpresas(locContador).campo1, "0000", 0, 0)
                VBLibrary.VB6Methods.DoEvents6()

                ' A failed delete stops the loop, so the remaining companies are not cleared.
                If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If
            Else
                supSMsgBox(locMsg, vbExclamation)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Removes leading zeros, e.g. "00120" gives "120". An all-zero or empty input gives "0".
    ''' </summary>
    Private Function LimpaZeros(PValor As String) As String

        Dim Contador As Short
        Dim locTrocaZero As Short
        Dim locretuno As String

        '   Variaveis
        locTrocaZero = False
        locretuno = ""

        For Contador = 1 To VBLibrary.VB6Methods.Len6(PValor)

            ' Once the first non-zero digit is found, every later character is kept, including
            ' inner zeros ("0102" gives "102").
            If Not locTrocaZero Then
                If Mid(PValor, Contador, 1) <> "0" Then
                    locTrocaZero = True
                    locretuno &= Mid(PValor, Contador, 1)
                End If
            Else
                locretuno &= Mid(PValor, Contador, 1)
            End If

        Next

        If locretuno = "" Then
            locretuno = "0"
        End If

        LimpaZeros = locretuno

    End Function

    Private Sub MostraDados()

        ' Resets the company list to one unused slot and clears the grouping state before it is
        ' read again.
        ReDim locEmpresas(0)
        Me.locCdEmpresaAgrupadora = 0
        Me.lblmsgAgrupada.Caption = ""

        ' Grouping is checked only when locTipoEmpresa is 1.
        If Me.locTipoEmpresa = 1 Then

            glbSQL = "Select * from EmpresaAgrupadoraCaged "

            ' Not True is False, which equals 0, so this branch runs when the recordset opened.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)) = 0 Then


                If Not glbSnapShot.EOF Then

                    ' A positive grouping company code that differs from the current company means
                    ' this company is grouped under another one. Generation is then disabled and
                    ' the blocked message is shown.
                    If Val(glbSnapShot!cdEmpresaAgrupadora.Value) > 0 AndAlso glbSnapShot!cdEmpresaAgrupadora.Value <> glbCdEmpresa Then
                        Me.locCdEmpresaAgrupadora = glbSnapShot!cdEmpresaAgrupadora.Value
                        Me.sbbButtonBar.Buttons("Gera").Enabled = False
                    End If

                End If

                glbSnapShot.Close()

                ' Não verificar se há empresas agrupada
                If Me.locCdEmpresaAgrupadora = 0 Then
                    glbSQL = "Select * from EmpresaAgrupadaCaged "

                    ' A separate recordset is used because LeituraEmpresas overwrites glbSnapShot
                    ' inside the loop.
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoBiro)) = 0 Then

                        If Not Me.snpInstalacaoBiro.EOF Then

                            Me.lblmsgAgrupada.Caption = "Processo com empresas agrupadas"

                            While Not Me.snpInstalacaoBiro.EOF
                                ' The array grows by one before each assignment, so two grouped
                                ' companies end up at indexes 1 and 2.
                                ReDim Preserve locEmpresas(VBLibrary.VB6ArrayMethods.UBound6(locEmpresas, 1) + 1)
                                locEmpresas(VBLibrary.VB6ArrayMethods.UBound6(locEmpresas, 1)).campo1 = Me.snpInstalacaoBiro!cdEmpresa.Value

                                locEmpresas(VBLibrary.VB6ArrayMethods.UBound6(locEmpresas, 1)).campo2 = LeituraEmpresas(Me.snpInstalacaoBiro!cdEmpresa.Value)

                                Me.snpInstalacaoBiro.MoveNext()
                            End While

                        End If

                        Me.snpInstalacaoBiro.Close()

                    End If
                Else
                    Me.lblmsgAgrupada.Caption = "Processo bloqueado porque está agrupada na " & Me.locCdEmpresaAgrupadora

                End If

            End If

        End If
    End Sub


    Public Sub mskdtMovimento_Leave()

        Try
            '   Verifica se a mascara foi preenchida
            If Not supValidaCampo(Me.mskdtMovimento) Then Exit Sub
            '   Verifica se a data é valida
            If Not supCampoPreenchido(Me.mskdtMovimento) Then Exit Sub
            ' The masked field holds month and year only. Putting "01/" in front makes it the
            ' first day of that month, so it can be checked as a date.
            If Not VBLibrary.VB6Methods.IsDate6("01" & "/" & Me.mskdtMovimento.FormattedText) Then
                supSMsgBox("Data Inválida!", vbExclamation)
                supVoltaCampo(Me.mskdtMovimento)
                Exit Sub
            Else
                LocDtMovimento = "01" & "/" & Me.mskdtMovimento.FormattedText
            End If

            ' The movement month cannot be later than the payroll reference date glbDtRef.
            If VBLibrary.VB6Methods.CDate6(LocDtMovimento) > VBLibrary.VB6Methods.CDate6(glbDtRef) Then
                supSMsgBox("Data Movimento maior que Data Folha!", vbExclamation)
                supVoltaCampo(Me.mskdtMovimento)
            End If
            ' <summary>
            ' Apresentando o nome do arquivo
            ' </summary>
            ' <remarks></remarks>
            Me.locnmArquivo.Value = "CGED" & Year(LocDtMovimento) & _
                                                ".M" & VBLibrary.VB6Methods.Format6(Month(LocDtMovimento), "00", 0, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the person's instruction event occurrence from the first matching row. Values above
    ''' 9 are reduced to 9, and the result is 0 when there is no row or the query fails.
    ''' </summary>
    Private Function ProcuraInstrucao(lPessoa)
        Dim locRdo As VBLibrary.DAORecordset

        ProcuraInstrucao = 0
        glbSQL = "SELECT cdOcorrencia FROM EventoFuncional where cdPessoa = " & lPessoa & " AND cdEvento = " & glbcdEventoInstrucao

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRdo) Then Exit Function

        If Not locRdo.EOF Then
            If Val(locRdo!cdOcorrencia.Value) > 9 Then
                ProcuraInstrucao = 9
            Else
                ProcuraInstrucao = locRdo!cdOcorrencia.Value
            End If
        End If

        locRdo.Close()

    End Function

    ''' <summary>
    ''' Reads nrVersao from the database of the opened company (LocDataBaseEmpresa). It returns -1
    ''' when the query fails or the value is null, and On Error Resume Next makes runtime errors
    ''' skip statements instead of raising.
    ''' </summary>
    Private Function RetornaVersao() As Integer
        Dim locRdo As VBLibrary.DAORecordset

        RetornaVersao = -1
        On Error Resume Next

        locSql = "Select TOP 1 * FROM VersaoBanco"

        If Not supCreateRecordset(locSql, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, 2, _
                                                 glbPlataforma, locRdo) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        If IsNull(locRdo!nrVersao.Value) Then
            RetornaVersao = -1
        Else
            RetornaVersao = locRdo!nrVersao.Value
        End If

        locRdo.Close()

    End Function

    Public Sub txtNMArquivo_Enter()
        Try
            ' Somente gera o nome do arquivo com o local de gravação
            ' depois que o usuario informar a data
            ' é diferente de null
            If Right(locnmDir, 1) = "\" Then
                Me.txtNmArquivo.Text = locnmDir & locnmArquivo.Value
            Else
                Me.txtNmArquivo.Text = locnmDir & "\" & locnmArquivo.Value
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNMArquivo_Leave()
        Dim Contador As Short

        ' No validation is done while LocVerificaData is set.
        If LocVerificaData Then Exit Sub

        If Not supCampoPreenchido(Me.txtNmArquivo) Then Exit Sub
        If Not supValidaCampo(Me.txtNmArquivo) Then Exit Sub

        On Error Resume Next

        Me.locnmDir = " "
        Me.locnmArquivo.Value = " "

        ' Scanning backwards, InStr from position Contador first succeeds at or before the last
        ' backslash and returns that backslash's position. So "C:\dir\a.txt" gives locnmDir
        ' "C:\dir\" and the name "a.txt".
        For Contador = VBLibrary.VB6Methods.Len6(Me.txtNmArquivo.Text) To 1 Step -1
            If InStr(Contador, Me.txtNmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                Me.locnmDir = Mid(Me.txtNmArquivo.Text, 1, InStr(Contador, Me.txtNmArquivo.Text, "\", CompareMethod.Text))
                Me.locnmArquivo.Value = Mid(txtNmArquivo.Text, VBLibrary.VB6Methods.Len6(Me.locnmDir) + 1, VBLibrary.VB6Methods.Len6(Me.txtNmArquivo.Text))
                Exit For
            End If
        Next

        ' A path ending in a backslash leaves an empty name after the split, so the whole text is
        ' used as the name.
        If Me.locnmArquivo.Value = "" Then
            Me.locnmArquivo.Value = Me.txtNmArquivo.Text
        End If

        If Left(Me.locnmArquivo.Value, 1) = "." Or Left(Me.locnmArquivo.Value, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbExclamation)
            supVoltaCampo(Me.txtNmArquivo)
            Exit Sub
        End If

        ' The error number is cleared so the open attempt below can be used as an existence test:
        ' no error means the file already exists.
        Err.Number = 0

        VBLibrary.VB6FileMethods.FileOpen6(1, Trim(Me.txtNmArquivo.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then
            '   Arquivo já existe, verificar se deseja substituir
            VBLibrary.VB6FileMethods.FileClose6(1)
            ' Yes deletes the existing file. No returns focus to the field and leaves "Gera"
            ' unchanged.
            If supFMsgBox("Arquivo: " & Me.locnmArquivo.Value & " já existe. Deseja substituí-lo?", vbYesNo + vbQuestion, 0) = vbYes Then
                '   Apaga o arquivo já existente
                Kill(Trim(Me.txtNmArquivo.Text))
            Else
                supVoltaCampo(Me.txtNmArquivo)
                Exit Sub
            End If
        Else
            VBLibrary.VB6FileMethods.FileClose6(1)
        End If

        ' Only a valid, free path reaches this point, where generation is enabled and focus moves
        ' to the button bar.
        Me.sbbButtonBar.Buttons("Gera").Enabled = True

        supVoltaCampo(Me.sbbButtonBar)

    End Sub

End Class
