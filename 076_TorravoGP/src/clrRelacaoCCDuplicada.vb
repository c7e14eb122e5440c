' Prints a report of employees who share one bank account, meaning the same bank, agency, account
' number and digit. Form_Load names and creates a scratch table and sets the default selection
' period to the month of glbDtRef. Form_Unload drops that table. The button bar's "Seleciona"
' event opens the selection dialog, which fills dadosSelecaoFuncionario. sbbButtonBar_Imprime then
' finds the duplicated account groups. With the checkbox at 0 it first stores, in the scratch
' table, people who repeat an account across their own contracts, and leaves them out of the
' printed lines.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN

Imports SULibrary
Imports SUControls

Public Class clrRelacaoCCDuplicada
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria shared between the selection dialog (cmdSeleciona_Click) and the report
    ''' (sbbButtonBar_Imprime); its period is given defaults in Form_Load before the user opens the
    ''' dialog.
    ''' </summary>
    Dim dadosSelecaoFuncionario   As New Seleciona
    Dim glfDtRef                  As String   = ""
    ''' <summary>
    ''' Scratch table name, built once in Form_Load, so every print during the form's lifetime
    ''' reuses the same table, which is why sbbButtonBar_Imprime empties it first.
    ''' </summary>
    Dim glfNomeTabela             As String   = ""
    ''' <summary>
    ''' Fixed-width report line that supMontaLinha writes fields into by column position before
    ''' supImprimeLinha prints it.
    ''' </summary>
    Dim glfLinha                  As String   = ""

#Region "Variáveis Public"
#Region "Controls"
    ''' <summary>
    ''' At 0, people whose account repeats only across their own contracts are left out of the
    ''' report; any other value prints every holder of a duplicated account.
    ''' </summary>
    Public WithEvents chkImpPessoaDuplicada As ISUCheckBox
    Public WithEvents sbbButtonBar          As ISUButtonBar
#End Region
#End Region


#Region "Form"
    Public Sub Form_Activate()

        Try

            ' Returns input focus to the checkbox each time the form is activated.
            supVoltaCampo(chkImpPessoaDuplicada)


        Catch objException As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try

            ' The scratch table exists only while the form is open, so it is dropped here.
            DestroiTabelaTemp()

        Catch objException As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
#End Region

#Region "SUButtonBar1"
    Public Sub sbbButtonBar_Limpa()
        Try

            ' Restores the default, which filters out same-person duplicates.
            chkImpPessoaDuplicada.Value = 0

        Catch objException As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            ' Only "Seleciona" is handled; any other event name falls through and does nothing.
            Select Case parEvento

                Case "Seleciona"

                    cmdSeleciona_Click()

            End Select

        Catch objException As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
#End Region

    Public Sub sbbButtonBar_Imprime()

        ' Holds either the string "Funcionario" or the name of a generated work table;
        ' FimRelatorioImprime uses that string to decide whether there is a table to delete.
        Dim TabWork                     As Object   = Nothing

        Dim snpFunc                     As DAORecordset
        Dim snpFuncDup                  As DAORecordset
        Dim snpPesFuncDup               As DAORecordset

        Dim AchouFuncionario            As Boolean
        Dim stSQL                       As String

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            AchouFuncionario = False

            ' Clears rows stored by an earlier print, because the scratch table outlives a single
            ' report run.
            stSQL = "DELETE FROM " & glfNomeTabela
            If Not supCreateRecordset(stSQL,                                            _
                                      128,                                              _
                                      glbDataBaseEmpresa,                               _
                                      glbDatabaseEmpresaODBC,                           _
                                      tpDynaset,                                        _
                                      glbPlataforma) Then Exit Sub

            TabWork                 = "Funcionario"

            ' A separate work table is built when the selection's end month differs from the
            ' reference month, or when the cedência or função filters are on. Example: reference
            ' 03/2024 with an end date in 04/2024 triggers it.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
               dadosSelecaoFuncionario.inCedencia                                                             Or _
               dadosSelecaoFuncionario.inFuncao Then

                ' The name is "Work" plus the Timer6 value formatted to six digits, e.g. 45123
                ' gives "Work045123".
                TabWork             = "Work" & Format6(Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(TabWork, _
                                                  dadosSelecaoFuncionario, _
                                                  False, _
                                                  False, _
                                                  False)
            End If

            ' Each row is one account combination held by more than one Funcionario row, whether
            ' those rows belong to different people or to several contracts of one person.
            stSQL = "SELECT nrBancoContaCorrente, nrAgenciaContaCorrente, nrContaCorrente, dgContaCorrente" & vbCrLf & _
                    "  FROM Funcionario " & vbCrLf & _
                    "GROUP BY nrBancoContaCorrente, nrAgenciaContaCorrente, nrContaCorrente, dgContaCorrente" & vbCrLf & _
                    "  HAVING COUNT(1) > 1"

            If Not supCreateRecordset(stSQL,                                            _
                                      0,                                                _
                                      glbDataBaseEmpresa,                               _
                                      glbDatabaseEmpresaODBC,                           _
                                      tpSnapshot,                                       _
                                      glbPlataforma,                                    _
                                      snpFuncDup) Then Exit Sub

            ' With no duplicated accounts, any work table built above is removed before leaving,
            ' since the normal cleanup at the end is never reached.
            If snpFuncDup.EOF Then

                Call supSMsgBox("Não existe Funcionários com Conta Corrente Duplicada!", _
                                vbExclamation + vbOKOnly)

                Call FimRelatorioImprime(TabWork)
                Exit Sub
            End If

            If chkImpPessoaDuplicada.Value = 0 Then

                ' Adding cdPessoa to the grouping keeps only combinations where the same person
                ' holds the account more than once, e.g. two contracts of person 57 on one
                ' account.
                stSQL = "SELECT nrBancoContaCorrente, nrAgenciaContaCorrente, nrContaCorrente, dgContaCorrente, cdPessoa" & vbCrLf & _
                        "  FROM Funcionario" & vbCrLf & _
                        "GROUP BY nrBancoContaCorrente, nrAgenciaContaCorrente, nrContaCorrente, dgContaCorrente, cdPessoa" & vbCrLf & _
                        "  HAVING COUNT(1) > 1"

                If Not supCreateRecordset(stSQL,                                               _
                                          0,                                                   _
                                          glbDataBaseEmpresa,                                  _
                                          glbDatabaseEmpresaODBC,                              _
                                          tpSnapshot,                                          _
                                          glbPlataforma,                                       _
                                          snpPesFuncDup) Then Exit Sub

                Dim iRegistro As Short = snpPesFuncDup.RecordCount

                If snpPesFuncDup.EOF Then

                Else

                    Do While Not snpPesFuncDup.EOF

                        ' A group is stored unless both the account number and the digit are
                        ' blank; one filled value is enough.
                        If Not IsNullOrSpace(snpPesFuncDup.FieldsDAO("dgContaCorrente").Value) Or
                           Not IsNullOrSpace(snpPesFuncDup.FieldsDAO("NrContaCorrente").Value) Then

                            ' Bank, agency and cdPessoa are written unquoted as numbers; account
                            ' and digit are written as quoted text with embedded quotes doubled by
                            ' supDuplicaAspas.
                            stSQL = "INSERT INTO " & glfNomeTabela & " " & vbCrLf & _
                                    "        ( " & vbCrLf & _
                                    "            nrBancoContaCorrente, " & _
                                    " " & vbCrLf & _
                                    "            nrAgenciaContaCorrente," & vbCrLf & _
                                    "            nrContaCorrente," & vbCrLf & _
                                    "            dgContaCorrente," & vbCrLf & _
                                    "            cdPessoa" & vbCrLf & _
                                    "        )" & _
                                    " " & vbCrLf & _
                                    "   VALUES " & vbCrLf & _
                                    "        ( " & vbCrLf & _
                                    "             " & snpPesFuncDup.FieldsDAO("nrBancoContaCorrente").Value & vbCrLf & _
                                    "            ,   " & snpPesFuncDup.FieldsDAO("nrAgenciaContaCorrente").Value & vbCrLf & _
                                    "            , """ & supDuplicaAspas(TrataNulo(snpPesFuncDup.FieldsDAO("NrContaCorrente").Value, "S")) & """" & vbCrLf & _
                                    "            , """ & supDuplicaAspas(TrataNulo(snpPesFuncDup.FieldsDAO("dgContaCorrente").Value, "S")) & """" & vbCrLf & _
                                    "            ,   " & snpPesFuncDup.FieldsDAO("cdPessoa").Value & vbCrLf & _
                                    "        )"


                            If Not supCreateRecordset(stSQL,                                            _
                                                      0,                                                _
                                                      glbDataBaseEmpresa,                               _
                                                      glbDatabaseEmpresaODBC,                           _
                                                      tpDynaset,                                        _
                                                      glbPlataforma) Then Exit Sub
                        End If

                        snpPesFuncDup.MoveNext()
                    Loop

                End If

            End If

            ' The buffer is filled with spaces only once, so each detail line overwrites the
            ' previous line's fields at the same fixed positions.
            glfLinha          = Space(132)

            ' The header packs the company name, title, reference month/year and column captions
            ' as separate <@...@> segments; if initialisation fails, the cursor is restored and
            ' nothing is printed.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                                               "<@Relação de Funcionários Conta Corrente Duplicada@>" & _
                                               "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                               "<@  Matrícula Pessoa   Nome                                      Banco      Agência     N° Conta    Dígito@>", _
                                          Nothing) Then

                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub

            End If

            Call supImprimeLinha(String6(132, "-"), "")

            ' At this point glfLinha is still all spaces, so this prints a blank line under the
            ' dashes.
            Call supImprimeLinha(glfLinha, "")


            Do While Not snpFuncDup.EOF

                ' Groups with a zero bank, a zero agency or an empty account number are skipped
                ' and print nothing.
                If snpFuncDup.FieldsDAO("nrBancoContaCorrente").Value = 0 Or
                   snpFuncDup.FieldsDAO("nrAgenciaContaCorrente").Value = 0 Or
                   snpFuncDup.FieldsDAO("NrContaCorrente").Value = "" Then

                Else

                    ' Fetches every employee holding this exact account. Account number and digit
                    ' are compared after TRIM, so stored values that differ only by padding still
                    ' match.
                    stSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.dgContaCorrente  " & vbCrLf & _
                            "  FROM Funcionario, Pessoa " & vbCrLf & _
                            " WHERE Funcionario.CdPessoa               = Pessoa.CdPessoa " & vbCrLf & _
                            "   AND Funcionario.nrBancoContaCorrente   =   " & snpFuncDup.FieldsDAO("nrBancoContaCorrente").Value & vbCrLf & _
                            "   AND Funcionario.nrAgenciaContaCorrente =   " & snpFuncDup.FieldsDAO("nrAgenciaContaCorrente").Value & vbCrLf & _
                            "   AND TRIM(Funcionario.nrContaCorrente)  = """ & supDuplicaAspas(snpFuncDup.FieldsDAO("NrContaCorrente").Value) & """" & vbCrLf & _
                            "   AND TRIM(Funcionario.dgContaCorrente)  = """ & supDuplicaAspas(snpFuncDup.FieldsDAO("dgContaCorrente").Value) & """" & vbCrLf & _
                            " ORDER BY "

                    ' An inOrdemClass value of "A" sorts by employee name first; any other value
                    ' sorts by registration and contract only.
                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                        stSQL  = stSQL & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato "
                    Else
                        stSQL  = stSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
                    End If

                    If Not supCreateRecordset(stSQL,                               _
                                              0,                                   _
                                              glbDataBaseEmpresa,                  _
                                              glbDatabaseEmpresaODBC,              _
                                              tpSnapshot,                          _
                                              glbPlataforma,                       _
                                              snpFunc) Then Exit Sub

                    Do While Not snpFunc.EOF

                        ' Uses Val, so an account such as "000" or one starting with letters
                        ' counts as zero and its holders are not printed, while "12-3" gives 12
                        ' and is printed.
                        If Val(snpFuncDup.FieldsDAO("NrContaCorrente").Value) = 0 Then

                        Else

                            ' Set only when at least one line is about to be considered, and later
                            ' used to know whether snpWork was ever opened.
                            AchouFuncionario = True

                            If chkImpPessoaDuplicada.Value = 0 Then

                                If Not snpPesFuncDup.EOF Then snpPesFuncDup.MoveFirst()

                                ' Looks the person up in the scratch table. If found, the person's
                                ' account repeats across their own contracts, and the line is
                                ' skipped when the checkbox is 0.
                                stSQL = "SELECT * " & vbCrLf & _
                                        "  FROM " & glfNomeTabela & vbCrLf & _
                                        " WHERE cdPessoa = " & snpFunc.FieldsDAO("cdPessoa").Value

                                If Not supCreateRecordset(stSQL,                               _
                                                          0,                                   _
                                                          glbDataBaseEmpresa,                  _
                                                          glbDatabaseEmpresaODBC,              _
                                                          tpSnapshot,                          _
                                                          glbPlataforma,                       _
                                                          snpWork) Then Exit Sub

                                If Not snpWork.EOF Then
                                    ' Jumps past the printing steps straight to the point that
                                    ' advances snpFunc, so the loop still moves on.
                                    GoTo ProximoRegistroTA
                                End If

                            End If

                            ' The columns start at positions 2, 13, 22, 58, 70, 84 and 102 to line
                            ' up under the header captions. The first field is registration and
                            ' contract joined by "/".
                            Call supMontaLinha(glfLinha, _
                                               snpFunc.FieldsDAO("cdMatricula").Value & "/" & snpFunc.FieldsDAO("sqContrato").Value, _
                                               10, "D", 2)

                            Call supMontaLinha(glfLinha, _
                                                Format6(Trim(snpFunc.FieldsDAO("cdPessoa").Value), "0000000", 0, 0), _
                                                7, "D", 13)

                            ' The name is cut to its first 40 characters to fit the 40-wide
                            ' column.
                            Call supMontaLinha(glfLinha, _
                                               Mid(snpFunc.FieldsDAO("nmFuncionario").Value, 1, 40), _
                                               40, "E", 22)

                            Call supMontaLinha(glfLinha, _
                                               Format6(snpFuncDup.FieldsDAO("nrBancoContaCorrente").Value, "0000", 0, 0), _
                                               18, "C", 58)

                            Call supMontaLinha(glfLinha, _
                                               Format6(snpFuncDup.FieldsDAO("nrAgenciaContaCorrente").Value, "0000", 0, 0), _
                                               18, "C", 70)



                            Call supMontaLinha(glfLinha, _
                                                Trim(snpFuncDup.FieldsDAO("NrContaCorrente").Value), _
                                               12, "D", 84)

                            ' The digit comes from the employee row, while bank, agency and
                            ' account come from the duplicate group.
                            Call supMontaLinha(glfLinha, _
                                               Format6(snpFunc.FieldsDAO("dgContaCorrente").Value, "00", 0, 0), _
                                               2, "D", 102)
                            Call supImprimeLinha(glfLinha, "")
                        End If

' Target of the skip above; the record pointer must still advance here, or the loop would repeat
' the same row forever.
ProximoRegistroTA:

                        snpFunc.MoveNext()

                    Loop

                End If

                ' Moves to the next duplicated account group, whether or not the current one was
                ' printed.
                snpFuncDup.MoveNext()

            Loop

            snpFuncDup.Close()
            If snpFunc IsNot Nothing Then snpFunc.Close()

            ' snpPesFuncDup is opened only when the checkbox is 0, so it is closed under the same
            ' condition.
            If chkImpPessoaDuplicada.Value = 0 Then snpPesFuncDup.Close()

            ' snpWork is opened only with the checkbox at 0 and after at least one employee passed
            ' the Val check, so both conditions guard the Close.
            If chkImpPessoaDuplicada.Value = 0 Then If AchouFuncionario Then snpWork.Close()

            Call supFinalizaRelatorio(Nothing)

            ' Removes the work table if one was generated for this run.
            Call FimRelatorioImprime(TabWork)

        Catch objException As Exception
            supTrataErro(Err, vbNullString)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try
    End Sub

    Private Shared Sub FimRelatorioImprime(ByVal LocTabelaWork As Object)
        ' Only a generated work table is deleted; the literal "Funcionario" is never passed to the
        ' deletion routine.
        If LocTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(LocTabelaWork)
        End If
    End Sub

    Public Sub DestroiTabelaTemp()

        ' The result of the DROP is ignored, so the form closes even if the table could not be
        ' dropped.
        If Not supCreateRecordset("DROP TABLE " & glfNomeTabela, _
                                  128, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  tpDynaset, _
                                  glbPlataforma) Then

        End If

    End Sub

#Region "Botões"
    Private Sub cmdSeleciona_Click()

        Try

            ' Configures which options the selection dialog shows. Dismissed employees can be
            ' shown, but the default is to leave them out.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Copies the chosen end date after the dialog returns, so glfDtRef follows the latest
            ' selection.
            glfDtRef = dadosSelecaoFuncionario.dtAte

        Catch objException As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

#End Region

    Public Sub Form_Load()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me.Form)

            ' The scratch table is named "TMP" plus the Timer6 value in six digits, e.g. 45123
            ' gives "TMP045123"; that name is then used for the whole session.
            glfNomeTabela                   = "TMP" & Format6(Timer6(), "000000", 0, 0)

            dadosSelecaoFuncionario.dtDe    = glbDtRef
            ' Adds one month and subtracts one day, so a reference on the first of a month yields
            ' that month's last day as the end date.
            dadosSelecaoFuncionario.dtAte   = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))

            glfDtRef            = glbDtRef

            chkImpPessoaDuplicada.Value = 0

            ' The creation result is not acted on; a failure shows up later when the print tries
            ' to use the table.
            If Not CriaTabelaTemp() Then

            End If

        Catch objException As Exception
            Call supTrataErro(Err, vbNullString)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 unless an exception occurs, in which case it returns 0.
    ''' </summary>
    Public Function CriaTabelaTemp() As Short

        Dim stSQL       As String  = ""
        Dim retorno     As Short   = -1


        Try

            ' Platform 2 gets INT and VARCHAR column types, while every other platform gets LONG
            ' and TEXT types. The account number is 15 characters wide in the first form and 50 in
            ' the second.
            If glbPlataforma = 2 Then
                stSQL = "CREATE TABLE " & glfNomeTabela & " " & vbCrLf & _
                        "                                (" & vbCrLf & _
                        "                                    nrBancoContaCorrente   INT          NULL," & vbCrLf & _
                        "                                    nrAgenciaContaCorrente INT          NULL," & vbCrLf & _
                        "                                    nrContaCorrente        VARCHAR (15) NULL," & vbCrLf & _
                        "                                    dgContaCorrente        VARCHAR (2)  NULL," & vbCrLf & _
                        "                                    cdPessoa               INT          NULL" & vbCrLf & _
                        "                                )"
            Else
                stSQL = "CREATE TABLE " & glfNomeTabela & " " & vbCrLf & _
                        "                                (" & vbCrLf & _
                        "                                    nrBancoContaCorrente   LONG, " & vbCrLf & _
                        "                                    nrAgenciaContaCorrente LONG," & vbCrLf & _
                        "                                    nrContaCorrente        TEXT(50), " & vbCrLf & _
                        "                                    dgContaCorrente        TEXT(2) ," & vbCrLf & _
                        "                                    cdPessoa               LONG" & vbCrLf & _
                        "                                )"
            End If

            If (Not supCreateRecordset(stSQL,                                  _
                                       0,                                      _
                                       glbDataBaseEmpresa,                     _
                                       glbDatabaseEmpresaODBC,                 _
                                       tpDynaset,                              _
                                       glbPlataforma)) = 0 Then

                ' On platform 1 the work database's TableDefs collection is refreshed so DAO sees
                ' the newly created table.
                If glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If
            End If

        Catch
            retorno     = 0
        End Try

        Return retorno

    End Function

#Region "Construtor"

    Public Sub New(ByVal parForm As ISUForm)
        ' The controller is bound to its form through the base class constructor.
        MyBase.New(parForm)
    End Sub

#End Region

End Class
