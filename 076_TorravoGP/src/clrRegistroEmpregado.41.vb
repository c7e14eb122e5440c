' Event handlers and helpers for an employee record screen. A lookup offers the highest
' record-sheet number and five more candidates, and leave handlers fill empty fields with zero and
' reject numbers already used or percentages above 100. Two helpers check a bank account digit and
' offer a new matrícula when the one typed is held by another user. Record-sheet numbers are
' counted per branch when glfTipoGeracaoFichaRegistro is "F" and under 0 otherwise, and the button
' and leave handlers use the same rule. The lookup is set up through glb* globals before
' supConsultaTabela runs, and the pick is read back from glbItemSelect.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrRegistroEmpregado
	Inherits SUControlador


    ''' <summary>
    ''' Builds a pick list of record-sheet numbers: the current maximum, then five candidates
    ''' chained through VerificaProximoNumeroFichaRegistro. Each call gets the previous candidate as
    ''' its second argument, and the first call gets 0.
    ''' </summary>
    Sub txtNrFichaRegistro_ButtonClick()

        Try

            '--------------------------------------------------------------------------
            '            Rotina para atribuição da Ficha de Registro
            '--------------------------------------------------------------------------

            Dim vlMaxNrFicha, vlProx1NrFicha, vlProx2NrFicha, vlProx3NrFicha, vlProx4NrFicha, vlProx5NrFicha As Object

            '--------------------------------------------------------------------------
            '   A ficha de registro será gerada de acordo com a Filial
            '--------------------------------------------------------------------------
            If glfTipoGeracaoFichaRegistro = "F" Then
                ' A blank branch or "0" counts as no branch, so per-branch numbering cannot start
                ' and focus goes back to the branch field.
                If Me.mskCdFilial.Text = "" Or Me.mskCdFilial.Text = "0" Then
                    supSMsgBox("Selecione a Filial do funcionário antes de atribuir o Número de Ficha de Registro.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(Me.mskCdFilial)
                    Exit Sub
                End If

                vlMaxNrFicha = VerificaMaiorNumeroFichaRegistro(Me.mskCdFilial.Text)

                vlProx1NrFicha = VerificaProximoNumeroFichaRegistro(Me.mskCdFilial.Text, 0)
                vlProx2NrFicha = VerificaProximoNumeroFichaRegistro(Me.mskCdFilial.Text, vlProx1NrFicha)
                vlProx3NrFicha = VerificaProximoNumeroFichaRegistro(Me.mskCdFilial.Text, vlProx2NrFicha)
                vlProx4NrFicha = VerificaProximoNumeroFichaRegistro(Me.mskCdFilial.Text, vlProx3NrFicha)
                vlProx5NrFicha = VerificaProximoNumeroFichaRegistro(Me.mskCdFilial.Text, vlProx4NrFicha)

            Else
                vlMaxNrFicha = VerificaMaiorNumeroFichaRegistro(0)

                vlProx1NrFicha = VerificaProximoNumeroFichaRegistro(0, 0)
                vlProx2NrFicha = VerificaProximoNumeroFichaRegistro(0, vlProx1NrFicha)
                vlProx3NrFicha = VerificaProximoNumeroFichaRegistro(0, vlProx2NrFicha)
                vlProx4NrFicha = VerificaProximoNumeroFichaRegistro(0, vlProx3NrFicha)
                vlProx5NrFicha = VerificaProximoNumeroFichaRegistro(0, vlProx4NrFicha)
            End If

            ' A zero result means no candidate came back, so the number becomes the previous value
            ' plus one. For example, with a maximum of 120 and all five results zero, the list is
            ' 120 and 121 to 125. If only the second result is zero and the first is 37, the
            ' second becomes 38.
            If vlProx1NrFicha = 0 Then
                vlProx1NrFicha = vlMaxNrFicha + 1
            End If
            If vlProx2NrFicha = 0 Then
                vlProx2NrFicha = vlProx1NrFicha + 1
            End If
            If vlProx3NrFicha = 0 Then
                vlProx3NrFicha = vlProx2NrFicha + 1
            End If
            If vlProx4NrFicha = 0 Then
                vlProx4NrFicha = vlProx3NrFicha + 1
            End If
            If vlProx5NrFicha = 0 Then
                vlProx5NrFicha = vlProx4NrFicha + 1
            End If

            ' The field is set to "0" before the lookup, so cancelling it leaves 0 in the field
            ' instead of the old number.
            Me.txtNrFichaRegistro.Text = "0"

            ' These globals are the input read by supConsultaTabela: title, table, column, the
            ' column to return, its width, the SQL text and the connection.
            glbTituloConsulta = "Número da Ficha de Registro"
            glbNomeTabela = "empresa"
            glbCampo = "[TmpWorkFichaRegistro]"
            glbNomeColunas = "[Ficha de Registro]"
            glbRetorno = "TmpWorkFichaRegistro"
            ' The query unions six constant SELECTs over Empresa. UNION drops duplicates, so each
            ' distinct candidate appears once however many rows Empresa has, and the list is empty
            ' when Empresa has no rows.
            glbTamanhoColunas = "5"
            'Obs: Este SELECT é para o SQL Server.
            glbSql = "SELECT " & vlMaxNrFicha & " AS TmpWorkFichaRegistro FROM Empresa" & vbNewLine & _
                     "                          UNION SELECT " & vlProx1NrFicha & " AS TmpWorkFichaRegistro FROM Empresa" & vbNewLine & _
                     "                          UNION SELECT " & vlProx2NrFicha & " AS TmpWorkFichaRegistro FROM Empresa" & vbNewLine & _
                     "                          UNION SELECT " & vlProx3NrFicha & " AS TmpWorkFichaRegistro FROM Empresa" & vbNewLine & _
                     "                          UNION SELECT " & vlProx4NrFicha & " AS TmpWorkFichaRegistro FROM Empresa" & vbNewLine & _
                     "                          UNION SELECT " & vlProx5NrFicha & " AS TmpWorkFichaRegistro FROM Empresa"

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect


            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was picked, and the "0" set above stays in the
            ' field.
            If glbItemSelect <> "" Then
                Me.txtNrFichaRegistro.Text = glbItemSelect
                ' Focus returns to the field and a TAB then moves it on, so the leave handler
                ' below checks the chosen number.
                supVoltaCampo(Me.txtNrFichaRegistro)
                SendKeys("{TAB}", False)
            End If

        Catch lErr As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Checks a typed record-sheet number. Empty input becomes "0" and is not checked. Any other
    ''' value must be unused within the same scope that the lookup button uses, and glfcdMatricula
    ''' is passed along with it.
    ''' </summary>
    Sub txtNrFichaRegistro_Leave()

        Try

            If Not supValidaCampo(Me.txtNrFichaRegistro) Then Exit Sub

            If Me.txtNrFichaRegistro.Text = "" Then
                Me.txtNrFichaRegistro.Text = "0"
                Exit Sub
            End If

            If Me.txtNrFichaRegistro.Text <> "0" And Me.txtNrFichaRegistro.Text <> "" Then

                If glfTipoGeracaoFichaRegistro = "F" Then
                    If Me.mskCdFilial.Text = "" Or Me.mskCdFilial.Text = "0" Then
                        supSMsgBox("Selecione a Filial do funcionário antes de atribuir o Número de Ficha de Registro.", MsgBoxStyle.Exclamation)
                        ' The number is cleared because it cannot be checked for a branch until
                        ' one is chosen.
                        Me.txtNrFichaRegistro.Text = "0"
                        supVoltaCampo(Me.mskCdFilial)
                        Exit Sub
                    End If

                    ' A False result means the number is taken. Focus stays on the field so the
                    ' user has to change it.
                    If Not VerificaNrFichaRegistro(Me.mskCdFilial.Text, Me.txtNrFichaRegistro.Text, glfcdMatricula) Then
                        supSMsgBox("Número de Ficha de Registro já utilizado.", MsgBoxStyle.Information)
                        supVoltaCampo(Me.txtNrFichaRegistro)
                        Exit Sub
                    End If
                Else
                    If Not VerificaNrFichaRegistro(0, Me.txtNrFichaRegistro.Text, glfcdMatricula) Then
                        supSMsgBox("Número de Ficha de Registro já utilizado.", MsgBoxStyle.Information)
                        supVoltaCampo(Me.txtNrFichaRegistro)
                    End If
                End If

            End If

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtnrInscricaoConcurso_Leave()

        Try

            If Not supValidaCampo(Me.txtnrInscricaoConcurso) Then Exit Sub

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Removes the mask while the field is being edited, so the user works with the raw value. The
    ''' other percentage Enter handlers do the same.
    ''' </summary>
    Sub txtPcAdiantSalario_Enter()

        Try

            Me.txtPcAdiantSalario.Text = supTiraMascara(Me.txtPcAdiantSalario.Text, glfRetorno)

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Key presses go to supVerificaTeclasEspeciais with the control. The shift state is not used.
    ''' </summary>
    Sub txtPcAdiantSalario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(Me.txtPcAdiantSalario, KeyCode)

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Empty input becomes "0,00" before the range check, so the comparison below always has a
    ''' value to convert.
    ''' </summary>
    Sub txtPcAdiantSalario_Leave()

        Try

            If Not supValidaCampo(Me.txtPcAdiantSalario) Then Exit Sub

            If Me.txtPcAdiantSalario.Text = "" Then
                Me.txtPcAdiantSalario.Text = "0,00"
            End If

            ' With Option Strict Off, the text is turned into a number for this comparison using
            ' the current culture. With comma decimals, "150,00" is over 100 and sends focus back,
            ' while "100,00" passes.
            If Me.txtPcAdiantSalario.Text > 100 Then
                supSMsgBox("Percentual não deve ser maior do que 100,00.", MsgBoxStyle.Exclamation)
                supVoltaCampo(Me.txtPcAdiantSalario)
            End If

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Entering this field also calls TrocaTab with SSTab1 and index 5, which the other percentage
    ''' fields do not do.
    ''' </summary>
    Sub txtpcInsalubridade_Enter()

        Try

            Me.TxtPcInsalubridade.Text = supTiraMascara(Me.TxtPcInsalubridade.Text, glfRetorno)

            TrocaTab(Me.SSTab1, 5)

        Catch lErr As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Sub txtpcInsalubridade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(Me.TxtPcInsalubridade, KeyCode)

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Only the common validation runs here. Unlike the advance and SAT fields, an empty value is
    ''' not replaced with "0,00".
    ''' </summary>
    Sub txtpcInsalubridade_Leave()

        Try

            If Not supValidaCampo(Me.TxtPcInsalubridade) Then Exit Sub


        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtpcPericulosidade_Enter()

        Try

            Me.TxtPcPericulosidade.Text = supTiraMascara(Me.TxtPcPericulosidade.Text, glfRetorno)

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtpcPericulosidade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(Me.TxtPcPericulosidade, KeyCode)

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtpcPericulosidade_Leave()

        Try

            If Not supValidaCampo(Me.TxtPcPericulosidade) Then Exit Sub

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtPcSat_Enter()

        Try

            Me.TxtPcSat.Text = supTiraMascara(Me.TxtPcSat.Text, glfRetorno)

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub txtPcSat_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(Me.TxtPcSat, KeyCode)

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Empty input becomes "0,00", but unlike the advance percentage no upper limit is checked.
    ''' </summary>
    Sub txtPcSat_Leave()

        Try

            If Not supValidaCampo(Me.TxtPcSat) Then Exit Sub

            If Me.TxtPcSat.Text = "" Then
                Me.TxtPcSat.Text = "0,00"
            End If

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The field's Enabled state is set from chkInCartaoPonto each time focus enters it.
    ''' </summary>
    Sub txtSqCartaoPonto_Enter()

        Try

            If Me.chkInCartaoPonto.Value Then
                Me.txtSqCartaoPonto.Enabled = True
            Else
                Me.txtSqCartaoPonto.Enabled = False
            End If

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Empty input is stored as "0", so later code always gets a number.
    ''' </summary>
    Sub txtSqCartaoPonto_Leave()

        Try

            If Not supValidaCampo(Me.txtSqCartaoPonto) Then Exit Sub

            If Me.txtSqCartaoPonto.Text = "" Then
                Me.txtSqCartaoPonto.Text = "0"
            End If

        Catch lErr As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Returns 0 when the value left in glfDigitoContaCorrente is 0 and -1 otherwise, including on
    ''' every early exit. The bank's row in Banco supplies the modulus, the weight string and
    ''' inDVResto, and CalcDigito11 or CalcDigito10 then does the calculation.
    ''' </summary>
    Private Function VerificaDigitoContaCorrente(ByVal NumBanco As Short, ByVal NumConta As Double, ByVal nrDigito As Short) As Short

        Dim rdDigito As DAORecordset

        Dim vlModulo As Object
        Dim vlPeso As Object

        Dim vlLetraModulo As Object

        VerificaDigitoContaCorrente = -1

        ' Starts from the digit passed in. If the modulus is neither 10 nor 11, this value is left
        ' unchanged, so the function returns 0 only when nrDigito is 0.
        glfDigitoContaCorrente = nrDigito

        If Not supCreateRecordset("SELECT TOP 1 * " & vbNewLine & _
                             "                        FROM Banco " & vbNewLine & _
                             "                       WHERE NrBanco = " & NumBanco, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoReadOnly, glbPlataforma, rdDigito) Then
            Exit Function
        End If

        If rdDigito.EOF = False Then

            ' The modulus and the weights must both be positive. Otherwise the digit cannot be
            ' worked out, and the function returns -1 after closing the recordset.
            If rdDigito("InModuloCalculoDigito").Value > 0 And _
               rdDigito("nrpesoscalculodigito").Value > 0 Then

                vlModulo = rdDigito("InModuloCalculoDigito").Value
                vlPeso = rdDigito("nrpesoscalculodigito").Value
                vlLetraModulo = rdDigito("inDVResto").Value

            Else

                rdDigito.Close()

                Exit Function

            End If

        Else

            rdDigito.Close()

            Exit Function

        End If

        rdDigito.Close()

        ' Banks 1, 104 and 756 need 8, 15 and 10 weight digits. Shorter weights are padded on the
        ' left with their own last digits. For example, bank 1 with weights 2345678 (7 digits)
        ' takes the last 1 digit, 8, and gives 82345678. CShort drops leading zeros from the
        ' digits taken, so a tail such as "09" adds only one digit.
        If NumBanco = 1 Then
            If VB6Methods.Len6(vlPeso) < 8 Then
                Dim vlNum As Short
                vlNum = 8 - VB6Methods.Len6(vlPeso)
                vlPeso = Val(CStr(CShort(Right(CStr(vlPeso), vlNum))) & CStr(vlPeso))
            End If
        End If

        If NumBanco = 104 Then
            If VB6Methods.Len6(vlPeso) < 15 Then
                Dim vlNum As Short
                vlNum = 15 - VB6Methods.Len6(vlPeso)
                vlPeso = Val(CStr(CShort(Right(CStr(vlPeso), vlNum))) & CStr(vlPeso))
            End If
        End If

        If NumBanco = 756 Then
            If VB6Methods.Len6(vlPeso) < 10 Then
                Dim vlNum As Short
                vlNum = 10 - VB6Methods.Len6(vlPeso)
                vlPeso = Val(CStr(CShort(Right(CStr(vlPeso), vlNum))) & CStr(vlPeso))
            End If
        End If

        ' Only moduli 10 and 11 reach a calculation. The -1 passed as the last argument is the
        ' same for both.
        If vlModulo = 11 Then

            glfDigitoContaCorrente = CalcDigito11(NumBanco, nrDigito, NumConta, vlPeso, vlLetraModulo, -1)

        End If
        If vlModulo = 10 Then

            glfDigitoContaCorrente = CalcDigito10(NumBanco, nrDigito, NumConta, vlPeso, vlLetraModulo, -1)

        End If

        If glfDigitoContaCorrente = 0 Then VerificaDigitoContaCorrente = 0

    End Function
    ''' <summary>
    ''' Offers the next free matrícula after the one typed turns out to be held by another user.
    ''' ProximaMatricula is called from 0 and fugCalculaDigito gives the check digit. On the main
    ''' screen, ProximaMatricula runs a second time starting from the first result with the last
    ''' argument -1, and that result is the one offered.
    ''' </summary>
    Private Sub AlteraMatricula(ByVal telaCopia As Boolean)

        Dim vlSuplementar As Boolean

        Dim vlCdMatr As Integer
        Dim vlCdModuloSistema As Short
        Dim vlNrClasseAssociado As Short

        Dim vlCdMatrNov As Integer
        Dim vlCdDigito As Short

        Dim vlTextobra As String

        'Obter o próx. número  livre de matrícula
        vlSuplementar = glfSuplementar
        vlCdMatr = 0
        vlCdModuloSistema = 0
        vlNrClasseAssociado = 0

        vlCdMatrNov = ProximaMatricula(vlSuplementar, vlCdMatr, vlCdModuloSistema, vlNrClasseAssociado, 1, 0)

        'Calcular o dígito verificador
        vlCdDigito = fugCalculaDigito(vlCdMatrNov)

        'Deseja utilizar a próxima matrícula disponível: Número - DV?
        vlTextobra = ""
        If telaCopia = True Then
            vlTextobra = "A matrícula " & Me.mskcdMatriculaCopia.Text & "-" & Me.mskcdDigitoCopia.Text
        Else
            vlTextobra = "A matrícula " & Me.mskCdMatricula.Text & "-" & Me.mskCdDigito.Text
            'Obter o próx. número  livre de matrícula
            vlSuplementar = glfSuplementar
            vlCdMatr = vlCdMatrNov
            vlCdModuloSistema = 0
            vlNrClasseAssociado = 0

            vlCdMatrNov = ProximaMatricula(vlSuplementar, vlCdMatr, vlCdModuloSistema, vlNrClasseAssociado, 1, -1)

            'Calcular o dígito verificador
            vlCdDigito = fugCalculaDigito(vlCdMatrNov)
        End If

        ' Chr(13) puts the question on its own line under the conflict message.
        vlTextobra = vlTextobra & " está sendo utilizada por outro usuário. " & Chr(13)
        vlTextobra = vlTextobra & "Deseja utilizar a próxima matrícula disponível " & CStr(vlCdMatrNov) & "-" & CStr(vlCdDigito) & "?"

        If supFMsgBox(vlTextobra, MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
            If telaCopia = False Then
                Me.mskCdMatricula.Text = CStr(vlCdMatrNov)
                Me.mskCdDigito.Text = CStr(vlCdDigito)
            Else
                Me.mskcdMatriculaCopia.Text = CStr(vlCdMatrNov)
                Me.mskcdDigitoCopia.Text = CStr(vlCdDigito)
            End If
            ' Number and digit are joined as text, so matrícula 1234 with digit 5 gives
            ' glfcdMatricula "12345".
            glfcdMatricula = Val(CStr(vlCdMatrNov)) & Val(CStr(vlCdDigito))
        Else
            ' If the user declines, the field is not changed and focus goes back to the matrícula
            ' field of the screen in use.
            If telaCopia = False Then
                supVoltaCampo(Me.mskCdMatricula)
            Else
                supVoltaCampo(Me.mskcdMatriculaCopia)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Has no declared type, so it returns Object. The result is True when MatriculaInclusao has a
    ''' row for this matrícula under a user other than glbCdUsuario. Otherwise, including when the
    ''' recordset cannot be created, it is left as Nothing.
    ''' </summary>
    Private Function VerificaMatriculaInclusao(ByVal telaCopia As Boolean)

        Dim rdVarrMatriculaInclusao As DAORecordset
        Dim vlSql As String

        vlSql = "SELECT * " & vbNewLine & _
                "                        FROM MatriculaInclusao " & vbNewLine & _
                "                       WHERE nrUsuario <>" & glbCdUsuario

        ' The matrícula comes from either the copy field or the main field, matching the telaCopia
        ' flag that AlteraMatricula also takes. Val reads the leading number from the masked text.
        If telaCopia = True Then
            vlSql = vlSql & " AND cdMatricula =" & Val(mskcdMatriculaCopia.Text)
        Else
            vlSql = vlSql & " AND cdMatricula =" & Val(mskCdMatricula.Text)
        End If

        If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoReadOnly, glbPlataforma, rdVarrMatriculaInclusao) Then Exit Function

        If rdVarrMatriculaInclusao.EOF = False Then
            VerificaMatriculaInclusao = True

        End If

        rdVarrMatriculaInclusao.Close()

    End Function

#Region "Propriedades e objetos"

    ''' <summary>
    ''' Whether this box is checked decides if txtSqCartaoPonto can be edited when it gets focus.
    ''' </summary>
    Public WithEvents chkInCartaoPonto As SUControls.ISUCheckBox

    ''' <summary>
    ''' This field is only checked with supValidaCampo when focus leaves it.
    ''' </summary>
    Public WithEvents txtnrInscricaoConcurso As SUControls.ISUMask

#End Region

End Class
