' Maintains the logradouro register of one municipality. Each logradouro has a header row in
' Logradouro, keyed by country, UF code, municipality and logradouro code, and numbered segment
' rows in PosicaoLogradouro, each carrying a bairro, a CEP, a description and a type code. The key
' fields are filled in order: country, then UF, then municipality; leaving the municipality
' proposes the next free code. Leaving the code field, or pressing one of the
' first/previous/next/last buttons, loads the header into the text boxes and the segments into
' glfPosicaoLogradouro, the array that feeds the grid. Grid cells are validated into that array,
' and saving rewrites the header and replaces every segment inside one transaction. Deletion is
' refused while other tables still reference the logradouro.
Imports System.Text
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SUControls

''' <summary>
''' Most handlers wrap their body in Try and pass errors to supTrataErro. The delete and save
''' routines use On Error with supVerificaErro instead, so that a result of 1 can Resume the
''' statement that failed. Every SQL statement takes the UF from txtCdSgUF.Tag, which holds the
''' numeric code, not from the typed abbreviation.
''' </summary>
Public Class clrLogradouro
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Highest segment number handed out for the loaded logradouro. Le_RegLogradouro sets it to the
    ''' largest nrSegmento it reads, IncluiNovaLinha advances it, and excluilinha resets it to the
    ''' number on the last remaining row.
    ''' </summary>
    Private glfNrSegmento As Short
    ''' <summary>
    ''' Set True by Form_Load. While it is true, Limpa_Form does not put focus on the country field
    ''' and does not call sequencia.
    ''' </summary>
    Private glfPrimeiraVez As Short
    ''' <summary>
    ''' Segment rows for the grid, used from index 1. Index 0 is a placeholder, so UBound equals the
    ''' grid row count. campo2 holds the segment number, campo3 the description, campo4 the
    ''' logradouro type code, campo5 the bairro code and campo6 the CEP text. An empty campo5 ends
    ''' the rows that Grava saves.
    ''' </summary>
    Private glfPosicaoLogradouro() As typQualquer

    Public WithEvents mskcdLogradouro As SUControls.ISUMask
    Public WithEvents mskCdMunicipio As SUControls.ISUMask
    Public WithEvents txtCdSgUF As SUControls.ISUMask
    Public WithEvents mskCdPais As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtnmLogradouro As SUControls.ISUMask
    ''' <summary>
    ''' The grid gets every cell value from trgPosicaoLogradouro_Fetch, which indexes
    ''' glfPosicaoLogradouro by row. Rows must therefore be set to UBound of the array after each
    ''' ReDim, or Fetch will read past the array's end.
    ''' </summary>
    Public WithEvents trgPosicaoLogradouro As SUControls.ISUGrid
    Public WithEvents txtnaLogradouro As SUControls.ISUMask
    Public WithEvents cmdLogradouroAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroLogradouro As SUControls.ISUCommandButton
    Public WithEvents cmdProximoLogradouro As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoLogradouro As SUControls.ISUCommandButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    '+---------------------------------------------------+
    '| Módulo: mskCdLogradouro                           |
    '| Ação: Abre a consulta de tabela                   |
    '+---------------------------------------------------+
    Public Sub mskCdLogradouro_ButtonClick()
        Try
            ' Lets pending window messages run before the modal lookup opens.
            Call DoEvents6()
            ' The lookup is filtered by country, UF code and municipality. Each value goes through
            ' Val before CInt/CShort, so an empty field becomes 0 instead of raising a conversion
            ' error; for example, an empty country text yields "0".
            Call ConsultaLogradouro(CStr(CInt(Val(mskCdPais.Text))), CStr(CShort(Val(txtCdSgUF.Tag))), CStr(CInt(Val(mskCdMunicipio.Text))))
            ' glbItemSelect holds the code chosen in the lookup; an empty value means the user
            ' closed it without choosing.
            If glbItemSelect <> "" Then
                ' The field is re-enabled first because a previous load leaves it disabled, and
                ' supVoltaCampo needs a focusable control.
                mskcdLogradouro.Enabled = True
                Call supVoltaCampo(mskcdLogradouro)
                mskcdLogradouro.Text = CStr(glbItemSelect)
                ' Loads the chosen logradouro's header and segments before focus moves on.
                Call Le_RegLogradouro()
                ' TAB moves focus to the next control, so the normal Leave handling of the code
                ' field runs.
                Call SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(mskcdLogradouro)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+------------------------------------------------------+
    '| Módulo: MSkCdMunicipio                               |
    '| Ação: Abre a consulta de tabela                      |
    '+------------------------------------------------------+
    Public Sub MSkCdMunicipio_ButtonClick()
        Try
            Call DoEvents6()
            ' The municipality lookup filters by the UF code taken from Tag, so an empty UF
            ' returns focus to that field instead of querying.
            If txtCdSgUF.Text = "" Then
                Call supVoltaCampo(txtCdSgUF)
                Exit Sub
            End If
            ' The country and UF code reach the municipality lookup through the glbParametro and
            ' glbParametro1 globals, not through arguments.
            glbParametro = mskCdPais.Text
            glbParametro1 = CStr(CShort(txtCdSgUF.Tag))
            Call ConsultaTabela("Municipio", "")
            Call supVoltaCampo(mskCdMunicipio)
            If glbItemSelect <> "" Then
                mskCdMunicipio.Text = supRetiraRetorno()
                Call SendKeys("{TAB}", False)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Módulo: mskCdPais                                 |
    '| Ação: Abre a consulta de tabela                   |
    '+---------------------------------------------------+
    Public Sub mskCdPais_ButtonClick()
        Try
            Call DoEvents6()
            ' The country lookup needs no filter; the chosen code is copied into the field as it
            ' is.
            Call ConsultaTabela("Países", "")
            Call supVoltaCampo(mskCdPais)
            If glbItemSelect <> "" Then
                mskCdPais.Text = CStr(glbItemSelect)
                Call SendKeys("{TAB}", False)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+------------------------------------------------------+
    '| Rotina: txtCdSgUF                                    |
    '| Ação: Consulta tabela de Unidade de Federação        |
    '+------------------------------------------------------+
    Public Sub txtCdSgUF_ButtonClick()
        Try
            Call DoEvents6()
            ' The UF lookup is filtered by the country held in glbParametro.
            glbParametro = mskCdPais.Text
            Call ConsultaTabela("Unidade Federação", "")
            Call supVoltaCampo(txtCdSgUF)
            If glbItemSelect <> "" Then
                txtCdSgUF.Text = supRetiraRetorno()
                txtCdSgUF.Text = supRetiraRetorno()
                txtCdSgUF.Text = supRetiraRetorno()
                Call SendKeys("{TAB}", False)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Módulo: sbbButtonBar_Exclui                       |
    '+---------------------------------------------------+
    Public Sub sbbButtonBar_Exclui()
        ' Any runtime error in the delete goes to trata, where supVerificaErro decides whether to
        ' retry or clear the form.
        On Error GoTo trata

        'valida relacionamento

        If VerificaRelacionamentoLogradouro() = True Then
            Exit Sub
        End If

        ' Answering No skips everything up to the pointer reset, so nothing is touched.
        If supFMsgBox("Será excluído o logradouro e suas posições confirma", vbYesNo + vbQuestion, 0) = vbYes Then
            On Error GoTo trata
            ' verifica se tem mais de um usuario com acesso a rotina em manutencao
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' Both deletes share one transaction: if either fails, supRollback runs, so the header
            ' and its segments disappear together or not at all.
            Call supBeginTrans()

            Screen6.MousePointer = vbHourglass

            Dim lSQL As New StringBuilder

            ' Segment rows are deleted before the header because they are the header's child rows.
            lSQL.Append("DELETE * FROM PosicaoLogradouro WHERE ")
            ' ValorNumerico turns the field text into a bare number, for example "007" into "7",
            ' before it is placed in the WHERE clause.
            lSQL.Append(String.Format("cdPais = {0}", ValorNumerico(mskCdPais.Text)))
            lSQL.Append(String.Format(" and cdUF = {0}", CShort(txtCdSgUF.Tag)))
            lSQL.Append(String.Format(" and cdMunicipio = {0}", ValorNumerico(mskCdMunicipio.Text)))
            lSQL.Append(String.Format(" and cdLogradouro = {0}", ValorNumerico(mskcdLogradouro.Text)))

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                Call supRollback()
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            lSQL.Clear()
            lSQL.Append("DELETE * FROM Logradouro WHERE ")
            lSQL.Append(String.Format("cdPais = {0}", ValorNumerico(mskCdPais.Text)))
            lSQL.Append(String.Format(" and cdUF = {0}", CShort(txtCdSgUF.Tag)))
            lSQL.Append(String.Format(" and cdMunicipio = {0}", ValorNumerico(mskCdMunicipio.Text)))
            lSQL.Append(String.Format(" and cdLogradouro = {0}", ValorNumerico(mskcdLogradouro.Text)))

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                Call supRollback()
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' The log entry is written inside the transaction, just before the commit.
            Call supLogAtualizacao(sbbButtonBar.Menu, "EXC Logradouro-cdLogradouro: " & mskcdLogradouro.Text)
            ' The same two DeletaFiltroResultadoCod calls are made by sbbButtonBar_Grava before
            ' its commit.
            Call DeletaFiltroResultadoCod(0, 0, 9)
            Call DeletaFiltroResultadoCod(0, 0, 25)

            Call supCommitTrans()

            ' Keeps country, UF and municipality on screen and proposes the next free code for the
            ' same municipality.
            Call LimpaProximo()
        End If

        Screen6.MousePointer = vbDefault

        Exit Sub

trata:
        ' A result of 1 retries the failing statement through Resume. A result of 2 clears the
        ' form and restores the pointer. Any other value just leaves the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                Screen6.MousePointer = vbDefault
        End Select
    End Sub
    '+---------------------------------------------------+
    '| Módulo: sbbButtonBar_Grava                        |
    '| Ação: Confirma o registro de cada coluna         |
    '+---------------------------------------------------+
    Public Sub sbbButtonBar_Grava()
        Dim lNrSegmento As Short
        Dim lCampo6 As String = ""
        Dim lInclusao As Short
        Dim lSQL As New StringBuilder

        ' The name is mandatory; supCampoPreenchido handles the message and the focus.
        If supCampoPreenchido(txtnmLogradouro) = False Then
            Exit Sub
        End If

        ' One grid row with an empty bairro means no segment was entered, and a logradouro may not
        ' be saved without segments.
        If trgPosicaoLogradouro.Rows = 1 And glfPosicaoLogradouro(1).campo5 = "" Then
            Call supSMsgBox("Posições de Logradouro não informadas.", vbExclamation)
            Call supVoltaCampo(trgPosicaoLogradouro)
            Exit Sub
        End If

        On Error GoTo trata

        'verifica se tem mais de um usuario com acesso a rotina em manutencao
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' The header insert or update, the segment delete and all segment inserts share this
        ' transaction.
        Call supBeginTrans()

        ' Le_RegLogradouro enables Exclui only when the header row already exists, so this flag
        ' chooses between the two paths. When enabled, the code updates only (lInclusao -1). When
        ' disabled, it first inserts a row holding just the key, which the following UPDATE then
        ' fills. Exclui must stay in step with the database for this choice to be right.
        If sbbButtonBar.Buttons("Exclui").Enabled Then
            lInclusao = -1
        Else
            lInclusao = 0
            lSQL.Clear()
            lSQL.Append("INSERT INTO Logradouro (")
            lSQL.Append("CdPais, ")
            lSQL.Append("CdUF, ")
            lSQL.Append("CdMunicipio, ")
            lSQL.Append("CdLogradouro) VALUES (")
            lSQL.Append(String.Format("{0}, ", ValorNumerico(mskCdPais.Text)))
            lSQL.Append(String.Format("{0}, ", CShort(txtCdSgUF.Tag)))
            lSQL.Append(String.Format("{0}, ", ValorNumerico(mskCdMunicipio.Text)))
            lSQL.Append(String.Format("{0})", ValorNumerico(mskcdLogradouro.Text)))

            ' A failed insert jumps to proximo, which clears the logradouro fields.
            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo proximo
            End If
        End If

        lSQL.Clear()

        ' The UPDATE runs on both the insert and the edit path, so the name and abbreviation are
        ' written in one place.
        lSQL.Append("UPDATE Logradouro SET ")
        ' The name is wrapped in double quotes, and supDuplicaAspas is applied to the text first.
        lSQL.Append(String.Format("NmLogradouro = ""{0}"", ", supDuplicaAspas(txtnmLogradouro.Text)))
        ' An empty abbreviation is stored as a single space instead of an empty string.
        lSQL.Append(String.Format("NaLogradouro = {0}", If(txtnaLogradouro.Text = "", "' '", """" & supDuplicaAspas(txtnaLogradouro.Text) & """")))
        lSQL.Append(String.Format("WHERE CdPais = {0} AND CdUF = {1} AND CdMunicipio = {2} AND CdLogradouro = {3}", ValorNumerico(mskCdPais.Text), CShort(txtCdSgUF.Tag), ValorNumerico(mskCdMunicipio.Text), ValorNumerico(mskcdLogradouro.Text)))

        If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            If sbbButtonBar.Buttons("Exclui").Enabled Then
                Call supRollback()
            End If
        Else
            ' The log entry is tagged INC for a new logradouro and ALT for an edited one.
            Call supLogAtualizacao(sbbButtonBar.Menu, If(lInclusao = 0, "INC", "ALT") & " Logradouro-cdLogradouro:" & mskcdLogradouro.Text)

            lSQL.Clear()
            ' Segments are replaced as a whole: every existing row for the key is deleted, then
            ' the array is inserted again. Rows removed in the grid therefore vanish, and each row
            ' keeps the number held in its campo2.
            lSQL.Append("DELETE * FROM PosicaoLogradouro WHERE ")
            lSQL.Append(String.Format("cdPais = {0}", ValorNumerico(mskCdPais.Text)))
            lSQL.Append(String.Format(" and cdUF = {0}", CShort(txtCdSgUF.Tag)))
            lSQL.Append(String.Format(" And cdMunicipio = {0}", ValorNumerico(mskCdMunicipio.Text)))
            lSQL.Append(String.Format(" and cdLogradouro = {0}", ValorNumerico(mskcdLogradouro.Text)))

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                Call supRollback()
                GoTo proximo
            End If

            ' The loop stops at the first row with an empty bairro. If rows 1 and 3 have a bairro
            ' and row 2 does not, only row 1 is inserted.
            For lNrSegmento = 1 To UBound6(glfPosicaoLogradouro, 1)
                If glfPosicaoLogradouro(lNrSegmento).campo5 = "" Then
                    Exit For
                Else
                    lSQL.Clear()
                    lSQL.Append("INSERT INTO PosicaoLogradouro (")
                    lSQL.Append("CdPais, ")
                    lSQL.Append("CdUF, ")
                    lSQL.Append("CdMunicipio, ")
                    lSQL.Append("CdLogradouro, ")
                    lSQL.Append("NrSegmento, ")
                    lSQL.Append("DsSegmento, ")
                    lSQL.Append("CdTipoLogradouro, ")
                    lSQL.Append("CdBairro, ")
                    lSQL.Append("CdCEP) VALUES (")
                    lSQL.Append(String.Format("{0}, ", ValorNumerico(mskCdPais.Text)))
                    lSQL.Append(String.Format("{0}, ", CShort(txtCdSgUF.Tag)))
                    lSQL.Append(String.Format("{0}, ", ValorNumerico(mskCdMunicipio.Text)))
                    lSQL.Append(String.Format("{0}, ", ValorNumerico(mskcdLogradouro.Text)))
                    lSQL.Append(String.Format("{0}, ", ValorNumerico(glfPosicaoLogradouro(lNrSegmento).campo2)))
                    ' The description goes through Converte_Texto, has its single quotes doubled,
                    ' and is wrapped in single quotes.
                    lSQL.Append(String.Format("'{0}', ", Replace(Converte_Texto(glfPosicaoLogradouro(lNrSegmento).campo3), "'", "''")))
                    lSQL.Append(String.Format("{0}, ", ValorNumerico(glfPosicaoLogradouro(lNrSegmento).campo4)))
                    lSQL.Append(String.Format("{0}, ", ValorNumerico(glfPosicaoLogradouro(lNrSegmento).campo5)))

                    ' Removes the first hyphen from the CEP text before converting it to a number.
                    ' For example, "01310-100" becomes "01310100", and ValorNumerico turns that
                    ' into 1310100, dropping the leading zero; Le_RegLogradouro pads it back to
                    ' eight digits when reading.
                    If InStr(glfPosicaoLogradouro(lNrSegmento).campo6, "-") = 0 Then
                        lCampo6 = glfPosicaoLogradouro(lNrSegmento).campo6
                    Else
                        lCampo6 = Mid$(glfPosicaoLogradouro(lNrSegmento).campo6, 1, InStr(glfPosicaoLogradouro(lNrSegmento).campo6, "-") - 1)
                        lCampo6 = lCampo6 & Mid$(glfPosicaoLogradouro(lNrSegmento).campo6, InStr(glfPosicaoLogradouro(lNrSegmento).campo6, "-") + 1)
                    End If

                    lSQL.Append(String.Format("{0})", ValorNumerico(lCampo6)))

                    ' A failed segment insert rolls back the whole save, header included, and
                    ' jumps to proximo.
                    If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        Call supRollback()
                        GoTo proximo
                    End If
                End If

            Next lNrSegmento
            Call DeletaFiltroResultadoCod(0, 0, 9)
            Call DeletaFiltroResultadoCod(0, 0, 25)

            'commit da transação
            Call supCommitTrans()

            ' Runs after the commit, so nothing that happens here can undo the save. EnviaeSocial
            ' is called only when the initial load of event S2200 or of event S2300 is reported as
            ' sent.
            If (eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) = True) Or (eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0) = True) Then
                'envia o evento S-2200 para o governo
                Call EnviaeSocial(mskCdPais.Text, CShort(txtCdSgUF.Tag), mskCdMunicipio.Text, mskcdLogradouro.Text)
            End If
        End If

' Reached after a successful save and after any failed step; both cases clear the logradouro for
' the next entry.
proximo:

        Call LimpaProximo()

        Exit Sub

trata:
        ' A result of 1 retries the failing statement. A result of 2 leaves the Select and falls
        ' through to supLimpaForm and the pointer reset. Any other value exits at once.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        Call supLimpaForm(Form)

        Screen6.MousePointer = vbDefault
    End Sub
    '+----------------------------------------------+
    '| Rotina: EnviaeSocial                         |
    '| Ação: Envia o evento para o eSocial          |
    '+----------------------------------------------+
    Private Sub EnviaeSocial(ByVal parCdPais As Integer, ByVal parCdUF As Integer, ByVal parCdMunicipio As Integer, ByVal parCdLogradouro As Integer)
        Try
            ' The progress window opens before the work starts, and the Finally block closes it
            ' even when an error escapes.
            Call InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...", "", "", "", False)

            Dim objClasseS2200 As New clseSocialLayoutS2200

            ' Selects the people registered at this exact country, UF, municipality and
            ' logradouro. The parameters are Integer, so the text fields passed by Grava are
            ' converted at the call.
            Dim strSelect As String = "SELECT cdPessoa FROM pessoa WHERE CdPais = " & parCdPais & " AND CdUF = " & parCdUF & " AND CdMunicipio = " & parCdMunicipio & " AND CdLogradouro = " & parCdLogradouro

            objClasseS2200.ObtemFuncionarioPessoa(strSelect)

        Finally
            Call InstanciaProgressoDestroi()
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Módulo: sbbButtonBar_Limpa                        |
    '| Ação: Limpa o conteúdo da tela                    |
    '+---------------------------------------------------+
    Public Sub sbbButtonBar_Limpa()
        Try
            ' The array goes back to its single placeholder and the grid to zero rows before
            ' Limpa_Form clears the text fields.
            ReDim glfPosicaoLogradouro(0)
            trgPosicaoLogradouro.Rows = 0
            trgPosicaoLogradouro.Refresh(0)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Limpa_Form()
            Call supVoltaCampo(mskCdPais)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+-----------------------------------------------+
    '| Rotina: cmdLogradouroAnterior_Click           |
    '| Ação: Mostra o Logradouro anterior            |
    '+-----------------------------------------------+
    Public Sub cmdLogradouroAnterior_Click()
        Dim rs1 As DAORecordset
        Dim lSQL As New StringBuilder

        Try
            ' The button is disabled while its query runs, which blocks repeated clicks. The found
            ' path and the no-record path both enable it again.
            cmdLogradouroAnterior.Enabled = False

            ' Navigation requires a country; supCampoPreenchido shows the message.
            If supCampoPreenchido(mskCdPais) = False Then
                Exit Sub
            End If

            Screen6.MousePointer = vbHourglass

            ' ReabreArquivo turns an empty or zero code into "1", so "previous" pressed on an
            ' empty field searches for codes below 1.
            Call ReabreArquivo()

            ' Takes codes below the current one in descending order and reads only the first row,
            ' which is the nearest lower code. For example, with codes 2, 5 and 9 and the current
            ' code 9, it loads 5.
            lSQL.Append("SELECT * FROM Logradouro WHERE ")
            lSQL.Append(String.Format("cdPais = {0} and cdUF = {1} and cdMunicipio = {2} AND ", CInt(Val(mskCdPais.Text)), CInt(Val(txtCdSgUF.Tag)), CInt(Val(mskCdMunicipio.Text))))
            lSQL.Append(String.Format("CdLogradouro < {0} ORDER BY CdLogradouro DESC", CInt(Val(mskcdLogradouro.Text))))

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs1) Then
                Exit Sub
            End If

            ' When there is no lower code, focus goes to the code field if it is editable, or to
            ' the name field when a record is already loaded.
            If rs1.EOF = True Then
                cmdLogradouroAnterior.Enabled = True
                If mskcdLogradouro.Enabled = True Then
                    Call supVoltaCampo(mskcdLogradouro)
                Else
                    Call supVoltaCampo(txtnmLogradouro)
                End If
                Exit Sub
            End If

            ' The array and grid are emptied before Le_RegLogradouro refills them for the new
            ' code.
            mskcdLogradouro.Text = rs1!cdLogradouro.Value
            ReDim glfPosicaoLogradouro(0)
            trgPosicaoLogradouro.Rows = 0
            trgPosicaoLogradouro.Refresh(0)
            Call Le_RegLogradouro()

            ' Delete and save follow the form's permissions, and the clear button is always
            ' enabled.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True


            ' The key fields are locked so the loaded key cannot change while the record is
            ' edited; Limpa_Form and LimpaProximo unlock them.
            mskcdLogradouro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            mskCdMunicipio.Enabled = False
            cmdLogradouroAnterior.Enabled = True

            Call supVoltaCampo(trgPosicaoLogradouro)

        Catch
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs1 Is Nothing Then
                rs1.Close()
            End If
            Screen6.MousePointer = vbDefault
        End Try
    End Sub
    '+-----------------------------------------------+
    '| Rotina: cmdPrimeiroLogradouro_Click           |
    '| Ação: Mostra o primeiro Logradouro            |
    '+-----------------------------------------------+
    Public Sub cmdPrimeiroLogradouro_Click()
        Dim rs1 As DAORecordset
        Dim lSQL As New StringBuilder

        Try
            cmdPrimeiroLogradouro.Enabled = False

            If supCampoPreenchido(mskCdPais) = False Then
                Exit Sub
            End If

            Screen6.MousePointer = vbHourglass

            Call ReabreArquivo()

            ' TOP 1 in ascending order inside the municipality returns the lowest code.
            lSQL.Append("SELECT TOP 1 CdLogradouro FROM Logradouro WHERE ")
            lSQL.Append(String.Format("cdPais = {0} and cdUF = {1} and cdMunicipio = {2} ", CInt(Val(mskCdPais.Text)), CInt(Val(txtCdSgUF.Tag)), CInt(Val(mskCdMunicipio.Text))))
            lSQL.Append("ORDER BY CdPais, CdUF, CdMunicipio, CdLogradouro")

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs1) Then
                Exit Sub
            End If

            ' An empty municipality leaves the current screen as it is and returns focus to the
            ' code field.
            If rs1.EOF = True Then
                Call supVoltaCampo(mskcdLogradouro)
                cmdPrimeiroLogradouro.Enabled = True
                Exit Sub
            End If

            mskcdLogradouro.Text = rs1!cdLogradouro.Value
            ReDim glfPosicaoLogradouro(0)
            trgPosicaoLogradouro.Rows = 0
            trgPosicaoLogradouro.Refresh(0)
            Call Le_RegLogradouro()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdLogradouro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            mskCdMunicipio.Enabled = False
            cmdPrimeiroLogradouro.Enabled = True

            Call supVoltaCampo(trgPosicaoLogradouro)

        Catch
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs1 Is Nothing Then
                rs1.Close()
            End If
            Screen6.MousePointer = vbDefault
        End Try
    End Sub
    '+-----------------------------------------------+
    '| Rotina: cmdProximoLogradouro_Click            |
    '| Ação: Mostra o próximo Logradouro             |
    '+-----------------------------------------------+
    Public Sub cmdProximoLogradouro_Click()
        Dim rs1 As DAORecordset
        Dim lSQL As New StringBuilder

        Try
            cmdProximoLogradouro.Enabled = False

            If supCampoPreenchido(mskCdPais) = False Then
                Exit Sub
            End If

            Screen6.MousePointer = vbHourglass

            Call ReabreArquivo()

            ' Takes the first code above the current one. For example, with codes 2, 5 and 9 and
            ' the current code 5, it loads 9; with an empty field ReabreArquivo makes the current
            ' code 1, so it loads 2.
            lSQL.Append("SELECT TOP 1 * FROM Logradouro WHERE ")
            lSQL.Append(String.Format("cdPais = {0} and cdUF = {1} and cdMunicipio = {2} AND ", CInt(Val(mskCdPais.Text)), CInt(Val(txtCdSgUF.Tag)), CInt(Val(mskCdMunicipio.Text))))
            lSQL.Append(String.Format("CdLogradouro > {0} ORDER BY Cdlogradouro ", CInt(Val(mskcdLogradouro.Text))))

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs1) Then
                Exit Sub
            End If

            ' When there is no higher code, focus returns the same way as in
            ' cmdLogradouroAnterior_Click.
            If rs1.EOF = True Then
                cmdProximoLogradouro.Enabled = True
                If mskcdLogradouro.Enabled = True Then
                    Call supVoltaCampo(mskcdLogradouro)
                Else
                    Call supVoltaCampo(txtnmLogradouro)
                End If
                Exit Sub
            End If

            mskcdLogradouro.Text = rs1!cdLogradouro.Value
            ReDim glfPosicaoLogradouro(0)
            trgPosicaoLogradouro.Rows = 0
            trgPosicaoLogradouro.Refresh(0)
            Call Le_RegLogradouro()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdLogradouro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            mskCdMunicipio.Enabled = False
            cmdProximoLogradouro.Enabled = True

            Call supVoltaCampo(trgPosicaoLogradouro)

        Catch
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs1 Is Nothing Then
                rs1.Close()
            End If
            Screen6.MousePointer = vbDefault
        End Try
    End Sub
    '+----------------------------------------------+
    '| Rotina: cmdUltimoLogradouro_Click            |
    '| Ação: Mostra o último Logradouro             |
    '+----------------------------------------------+
    Public Sub cmdUltimoLogradouro_Click()
        Dim rs1 As DAORecordset
        Dim lSQL As New StringBuilder

        Try
            cmdUltimoLogradouro.Enabled = False

            If supCampoPreenchido(mskCdPais) = False Then
                Exit Sub
            End If

            Screen6.MousePointer = vbHourglass

            Call ReabreArquivo()

            ' Reads all rows of the municipality in descending code order and uses only the first,
            ' which is the highest code.
            lSQL.Append("SELECT * FROM Logradouro WHERE ")
            lSQL.Append(String.Format("cdPais = {0} and cdUF = {1} and cdMunicipio = {2} ", CInt(Val(mskCdPais.Text)), CInt(Val(txtCdSgUF.Tag)), CInt(Val(mskCdMunicipio.Text))))
            lSQL.Append("ORDER BY CdPais, CdUF, CdMunicipio, CdLogradouro DESC")

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs1) Then
                Exit Sub
            End If

            If rs1.EOF = True Then
                Call supVoltaCampo(mskcdLogradouro)
                cmdUltimoLogradouro.Enabled = True
                Exit Sub
            End If

            mskcdLogradouro.Text = rs1!cdLogradouro.Value
            ReDim glfPosicaoLogradouro(0)
            trgPosicaoLogradouro.Rows = 0
            trgPosicaoLogradouro.Refresh(0)
            Call Le_RegLogradouro()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdLogradouro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            mskCdMunicipio.Enabled = False
            cmdUltimoLogradouro.Enabled = True

            Call supVoltaCampo(trgPosicaoLogradouro)

        Catch
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs1 Is Nothing Then
                rs1.Close()
            End If
            Screen6.MousePointer = vbDefault
        End Try
    End Sub
    '+-------------------------------------------+
    '| Rotina: ConsultaBairro                    |
    '| Ação: Abre a consulta de bairros          |
    '+-------------------------------------------+
    Private Sub ConsultaBairro(ByVal CPais As Object, ByVal CUF As Object, ByVal CMunicipio As Object)
        ' Fills the globals that supConsultaTabela reads: title, table, displayed columns, column
        ' headers, the column to return (cdBairro) and the SQL. The chosen code comes back in
        ' glbItemSelect.
        Screen6.MousePointer = vbHourglass

        glbNomeDatabase = ""
        ' The lookup runs on the company database's ODBC connection; glbNomeDatabase is cleared.
        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbTituloConsulta = "Bairro"
        glbNomeTabela = "Bairro"
        glbCampo = "[cdBairro] [nmBairro]"
        glbTamanhoColunas = ""
        glbNomeColunas = "[Código] [Nome]"
        glbRetorno = "cdBairro"
        glbSQL = "Select * from Bairro "
        glbSQL = glbSQL & String.Format("where cdPais = {0} ", ValorNumerico(CStr(CPais)))
        ' The UF value is inserted as passed; the grid handler passes CShort of txtCdSgUF.Tag.
        glbSQL = glbSQL & String.Format("and cdUF = {0} ", CUF)
        glbSQL = glbSQL & String.Format("and cdMunicipio = {0} ", ValorNumerico(CStr(CMunicipio)))
        ' Sorts by name, then by code, so bairros with the same name appear in a fixed order.
        glbSQL = glbSQL & "order by nmBairro, cdBairro"

        Call supConsultaTabela("", Nothing)

        Screen6.MousePointer = vbDefault
    End Sub
    '+-------------------------------------------+
    '| Rotina: ConsultaTipoLogradouro            |
    '| Ação: Abre a consulta de tipos            |
    '+-------------------------------------------+
    Private Sub ConsultaTipoLogradouro()
        ' Same global setup as ConsultaBairro; logradouro types need no country or municipality
        ' filter.
        Screen6.MousePointer = vbHourglass

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbTituloConsulta = "Tipo de Logradouro"
        glbNomeTabela = "TipoLogradouro"
        glbCampo = "[cdTipoLogradouro] [nmTipoLogradouro]"
        glbTamanhoColunas = ""
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdTipoLogradouro"
        glbSQL = "SELECT CdTipoLogradouro, NmTipoLogradouro FROM TipoLogradouro ORDER BY NmTipoLogradouro"

        Call supConsultaTabela("", Nothing)

        Screen6.MousePointer = vbDefault
    End Sub
    '+------------------------------------------------------------+
    '| Rotina: excluilinha()                                      |
    '| Ação: Exclui a linha selecionada do grid                   |
    '+------------------------------------------------------------+
    Private Sub excluilinha()
        Dim lRow As Short


        ' When RowIndex is not positive, no row is removed and focus moves to the abbreviation
        ' field.
        If trgPosicaoLogradouro.RowIndex > 0 Then
            ' A segment that other tables still reference cannot be removed; the helper shows
            ' which table.
            If VerificaRelacionamentoSegmentoLogr() Then
                Exit Sub
            End If

            ' Each row below the deleted one moves up by one. Segment numbers travel with their
            ' rows and are not renumbered: deleting the middle of segments 1, 2, 3 leaves 1 and 3.
            For lRow = trgPosicaoLogradouro.RowIndex + 1 To trgPosicaoLogradouro.Rows
                'linha de baixo copida pra cima
                glfPosicaoLogradouro(lRow - 1).campo2 = glfPosicaoLogradouro(lRow).campo2
                glfPosicaoLogradouro(lRow - 1).campo5 = glfPosicaoLogradouro(lRow).campo5
                glfPosicaoLogradouro(lRow - 1).campo6 = glfPosicaoLogradouro(lRow).campo6
                glfPosicaoLogradouro(lRow - 1).campo3 = glfPosicaoLogradouro(lRow).campo3
                glfPosicaoLogradouro(lRow - 1).campo4 = glfPosicaoLogradouro(lRow).campo4
            Next

            ' Drops the last slot, which is now a duplicate after the shift.
            ReDim Preserve glfPosicaoLogradouro(UBound6(glfPosicaoLogradouro, 1) - 1)
            ' glfNrSegmento becomes the number on the new last row. After deleting the last of
            ' segments 1, 2, 3 it is 2, so the next IncluiNovaLinha hands out 3 again.
            glfNrSegmento = Val(glfPosicaoLogradouro(UBound6(glfPosicaoLogradouro, 1)).campo2)
            ' When the last row is deleted, a blank row is added at once, so the grid never ends
            ' up with zero rows.
            If UBound6(glfPosicaoLogradouro, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                trgPosicaoLogradouro.Enabled = True
                trgPosicaoLogradouro.Rows = UBound6(glfPosicaoLogradouro, 1)
                trgPosicaoLogradouro.Refresh(0)
            End If
        Else
            Call supVoltaCampo(txtnaLogradouro)
        End If
    End Sub
    '+---------------------------------------------------+
    '| Evento: Load do formulário                        |
    '+---------------------------------------------------+
    Public Sub Form_Load()
        Dim rsPais As DAORecordset
        Dim lSQL As New StringBuilder

        Try
            Call ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = vbHourglass
            ' Columns 2 and 6 get lookup buttons; trgPosicaoLogradouro_ButtonClick opens the
            ' bairro and type lookups for exactly these two columns.
            trgPosicaoLogradouro.Column(2).HelpButton = True
            trgPosicaoLogradouro.Column(6).HelpButton = True
            ' Starts with the placeholder-only array, so UBound 0 matches the empty grid.
            ReDim glfPosicaoLogradouro(0)
            trgPosicaoLogradouro.Rows = 0
            trgPosicaoLogradouro.Refresh(0)
            glfPrimeiraVez = True

            'lê empresa
            lSQL.Append("SELECT CdMunicipio, cdPais, cdUF")
            lSQL.Append(" FROM Empresa INNER JOIN Filial ON Empresa.CdFilial = Filial.CdFilial")

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsPais) Then
                Exit Sub
            End If

            ' Without a row the form cannot be used, so after the message Ctrl+F4 is sent to close
            ' the window.
            If rsPais.EOF Then
                Call supSMsgBox("Falta cadastrar a filial matriz", vbExclamation)
                Call SendKeys("^{F4}", False)
                Exit Sub
            End If

            Call Limpa_Form()

        Catch
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rsPais Is Nothing Then
                rsPais.Close()
            End If

            Screen6.MousePointer = vbDefault
        End Try
    End Sub
    '+------------------------------------------------------------+
    '| Rotina: IncluiNovaLinha()                                  |
    '| Ação: Inclui uma nova linha na coluna                      |
    '+------------------------------------------------------------+
    Private Sub IncluiNovaLinha()

        ' Grows the array by one and gives the new row a segment number. When glfNrSegmento is at
        ' least the new upper bound it is incremented; otherwise it jumps to the upper bound. For
        ' example, loaded segments 1, 2, 5 give glfNrSegmento 5 and a new upper bound of 4, so the
        ' new row gets 6; on an empty array glfNrSegmento 0 is below 1, so the first row gets 1.
        ReDim Preserve glfPosicaoLogradouro(UBound6(glfPosicaoLogradouro, 1) + 1)
        If glfNrSegmento >= UBound6(glfPosicaoLogradouro, 1) Then
            glfNrSegmento += 1
            glfPosicaoLogradouro(UBound6(glfPosicaoLogradouro, 1)).campo2 = Str6(glfNrSegmento)
        Else
            glfNrSegmento = UBound6(glfPosicaoLogradouro, 1)
            glfPosicaoLogradouro(UBound6(glfPosicaoLogradouro, 1)).campo2 = Str6(glfNrSegmento)
        End If
        ' The grid row count is kept equal to the array's upper bound, as Fetch requires.
        trgPosicaoLogradouro.Rows = UBound6(glfPosicaoLogradouro, 1)
        trgPosicaoLogradouro.Refresh(0)
    End Sub
    '+---------------------------------------------------+
    '| Rotina: Le_RegLogradouro()                        |
    '| Ação: Exibe os dados do logradouro                |
    '+---------------------------------------------------+
    Private Sub Le_RegLogradouro()
        Dim rs1 As DAORecordset
        Dim rs As DAORecordset
        Dim lSQL As New StringBuilder

        Try
            ' Save is enabled according to permissions before the lookup, so a code that does not
            ' exist yet can be saved as a new logradouro.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)


            ' Reset so the loop below can record the largest segment number read.
            glfNrSegmento = 0

            lSQL.Append("SELECT * FROM Logradouro WHERE ")
            lSQL.Append(String.Format("cdPais = {0} and cdUF = {1} and cdMunicipio = {2} and CdLogradouro = {3}", Val(mskCdPais.Text), txtCdSgUF.Tag, ValorNumerico(mskCdMunicipio.Text), Val(mskcdLogradouro.Text)))

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs1) Then
                Exit Sub
            End If

            ' Only a header that already exists enables Exclui, and sbbButtonBar_Grava relies on
            ' this to choose between insert and update.
            If rs1.EOF = False Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                txtnmLogradouro.Text = rs1!nmLogradouro.Value
                txtnaLogradouro.Text = rs1!NaLogradouro.Value

                lSQL.Clear()
                lSQL.Append("SELECT * FROM PosicaoLogradouro WHERE ")
                lSQL.Append(String.Format("cdPais = {0}", ValorNumerico(mskCdPais.Text)))
                lSQL.Append(String.Format(" and cdUF = {0}", CShort(txtCdSgUF.Tag)))
                lSQL.Append(String.Format(" and cdMunicipio = {0}", ValorNumerico(mskCdMunicipio.Text)))
                lSQL.Append(String.Format(" and cdLogradouro = {0}", ValorNumerico(mskcdLogradouro.Text)))
                lSQL.Append(" ORDER BY nrSegmento")

                If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs) Then
                    Exit Sub
                End If

                If rs.EOF = False Then
                    Dim lRow As Short

                    ' In DAO, RecordCount only counts the rows visited so far, so the code moves
                    ' to the last row to get the full count and then back to the first.
                    rs.MoveLast(0)
                    rs.MoveFirst()
                    ' ReDim to the count gives indexes 0 to count, so segment row n sits at index
                    ' n and index 0 stays a placeholder.
                    ReDim glfPosicaoLogradouro(rs.RecordCount)
                    For lRow = 1 To rs.RecordCount
                        glfPosicaoLogradouro(lRow).campo2 = Trim(Str6(rs!nrSegmento.Value))
                        ' Keeps the largest nrSegmento, so new rows are numbered after it even
                        ' when numbers have gaps.
                        If rs!nrSegmento.Value > glfNrSegmento Then
                            glfNrSegmento = rs!nrSegmento.Value
                        End If
                        glfPosicaoLogradouro(lRow).campo5 = Trim(Str6(rs!cdBairro.Value))
                        ' The CEP is zero-padded to eight digits; for example, 1310100 becomes
                        ' "01310100".
                        glfPosicaoLogradouro(lRow).campo6 = VBLibrary.VB6Methods.Format6(rs!cdCep.Value, "00000000", 0, 0)
                        ' The description is copied only when non-empty; otherwise campo3 keeps
                        ' its empty value from the ReDim.
                        If Not rs!dsSegmento.Value = "" Then
                            glfPosicaoLogradouro(lRow).campo3 = Trim(rs!dsSegmento.Value)
                        End If
                        glfPosicaoLogradouro(lRow).campo4 = Trim(Str6(rs!cdTipoLogradouro.Value))
                        rs.MoveNext()
                    Next

                    trgPosicaoLogradouro.Enabled = True
                    trgPosicaoLogradouro.Rows = UBound6(glfPosicaoLogradouro, 1)
                    trgPosicaoLogradouro.Refresh(0)
                    ' Puts the grid cursor on the last segment row.
                    Call supTGPosicionaUltimaLinha(trgPosicaoLogradouro)
                Else
                    ' A header without segments still gets one blank row, numbered 1.
                    Call IncluiNovaLinha()
                End If
            Else
                ' A new code gets one blank row so the user can start entering segments.
                Call IncluiNovaLinha()
            End If

            ' Focus moves to the grid only when more than one segment was loaded.
            If UBound6(glfPosicaoLogradouro, 1) > 1 Then Call supVoltaCampo(trgPosicaoLogradouro)

        Catch
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs1 Is Nothing Then
                rs1.Close()
            End If
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try
    End Sub
    '+------------------------------------------------------+
    '| Rotina: LeRelacionamentoLogradouro                   |
    '| Ação: Verifica os relacionamentos do logradouro      |
    '+------------------------------------------------------+
    Private Function LeRelacionamentoLogradouro(ByVal PTabela, ByVal PLogradouro) As Short

        Dim prs As DAORecordset

        Try
            ' The return type is Short: True is stored as -1 and False as 0, and callers test it
            ' as a boolean. If the recordset cannot be created, the result stays False.
            LeRelacionamentoLogradouro = False

            Dim lSQL As New StringBuilder
            ' The table name is placed into the SQL text, and the key columns are the same in
            ' every table checked; any matching row makes the result True.
            lSQL.Append(String.Format("Select * from {0}", PTabela))
            lSQL.Append(String.Format(" where cdPais = {0}", Val(mskCdPais.Text)))
            lSQL.Append(String.Format(" and cdUf = {0}", CShort(txtCdSgUF.Tag)))
            lSQL.Append(String.Format(" And CdMunicipio = {0}", Val(mskCdMunicipio.Text)))
            lSQL.Append(String.Format(" and cdLogradouro = {0}", Val(PLogradouro)))

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, prs) Then
                Exit Function
            End If
            If prs.EOF = False Then
                LeRelacionamentoLogradouro = True
            End If

        Finally
            If Not prs Is Nothing Then
                prs.Close()
            End If
        End Try

    End Function
    '+----------------------------------------------------------+
    '| Rotina: LeRelacionamentoSegmentoLogr                     |
    '| Ação: Verifica os relacionamentos do segmento logradouro |
    '+----------------------------------------------------------+
    Private Function LeRelacionamentoSegmentoLogr(ByVal PTabela, ByVal PLogradouro, ByVal PSegmento) As Short

        Dim prs As DAORecordset

        Try
            ' Same as LeRelacionamentoLogradouro, with the segment number added to the filter.
            LeRelacionamentoSegmentoLogr = False

            Dim lSQL As New StringBuilder
            lSQL.Append(String.Format("Select * from {0}", PTabela))
            lSQL.Append(String.Format(" where cdPais = {0}", Val(mskCdPais.Text)))
            lSQL.Append(String.Format(" and cdUf = {0}", CShort(txtCdSgUF.Tag)))
            lSQL.Append(String.Format(" And CdMunicipio = {0}", Val(mskCdMunicipio.Text)))
            lSQL.Append(String.Format(" and cdLogradouro = {0}", Val(PLogradouro)))
            ' Val turns the segment text into a number, so " 3" and "3" match the same segment.
            lSQL.Append(String.Format(" And nrSegmento = {0}", Val(PSegmento)))

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, prs) Then
                Exit Function
            End If
            If prs.EOF = False Then
                LeRelacionamentoSegmentoLogr = True
            End If

        Finally
            If Not prs Is Nothing Then
                prs.Close()
            End If
        End Try

    End Function

    '+---------------------------------------------------+
    '| Rotina: Limpa_Form                                |
    '| Ação: Limpa os controles do formulário            |
    '+---------------------------------------------------+
    Private Sub Limpa_Form()
        Dim lPosiciona As Short

        Try
            'verifica se o nome foi preenchido
            If Trim(txtnmLogradouro.Text) = "" Then
                lPosiciona = True
            Else
                lPosiciona = False
            End If

            ' Clears the array and grid, unlocks the key fields and blanks every text and
            ' description.
            ReDim glfPosicaoLogradouro(0)
            trgPosicaoLogradouro.Rows = 0
            trgPosicaoLogradouro.Refresh(0)
            mskCdPais.Enabled = True
            txtCdSgUF.Enabled = True
            mskCdMunicipio.Enabled = True

            mskCdPais.Text = ""
            mskCdPais.Description = ""
            txtCdSgUF.Text = ""
            txtCdSgUF.Description = ""
            mskCdMunicipio.Text = ""
            mskCdMunicipio.Description = ""
            mskcdLogradouro.Text = ""
            txtnmLogradouro.Text = ""
            txtnaLogradouro.Text = ""

            'se for da 1ª vez não posiciona no primeiro campo
            If glfPrimeiraVez Then
                lPosiciona = False
            End If

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            'decide para qual campo irá posicionar
            If lPosiciona Then
                ' The key fields were just enabled, so the country field is usually chosen. The
                ' branch that calls sequencia runs only while that field is hidden.
                If mskCdPais.Visible = True And mskCdPais.Enabled = True Then
                    Call supVoltaCampo(mskCdPais)
                Else
                    Call sequencia()
                    If mskcdLogradouro.Visible = True And mskcdLogradouro.Enabled = True Then
                        Call supVoltaCampo(mskcdLogradouro)
                    End If
                End If
            ElseIf mskcdLogradouro.Visible = True And mskcdLogradouro.Enabled = True Then
                Call supVoltaCampo(mskcdLogradouro)
            End If

            ' The code field is enabled only after the focus decision, so a code field still
            ' locked from a load is not focused by the ElseIf.
            mskcdLogradouro.Enabled = True
        Catch
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = vbDefault
        End Try
    End Sub
    '+-----------------------------------------------+
    '| Rotina: LimpaProximo                          |
    '| Ação: Limpa o próximo logradouro              |
    '+-----------------------------------------------+
    Private Sub LimpaProximo()
        ' Unlike Limpa_Form, this keeps country, UF and municipality with their descriptions and
        ' clears only the logradouro data, so another logradouro of the same municipality can be
        ' entered next.
        ReDim glfPosicaoLogradouro(0)
        trgPosicaoLogradouro.Rows = 0
        trgPosicaoLogradouro.Refresh(0)
        mskcdLogradouro.Text = ""
        txtnmLogradouro.Text = ""
        txtnaLogradouro.Text = ""
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        mskcdLogradouro.Enabled = True
        Screen6.MousePointer = vbDefault
        ' sequencia fills the code field with the next free code before focus goes there.
        Call sequencia()
        Call supVoltaCampo(mskcdLogradouro)
    End Sub
    '+---------------------------------------------------------+
    '| Módulo: mskCdLogradouro                                 |
    '| Ação: Lê o logradouro informado                         |
    '+---------------------------------------------------------+
    Public Sub mskCdLogradouro_Leave()
        Try
            ' Reset here; Le_RegLogradouro sets it again from the loaded segments.
            glfNrSegmento = 0

            ' Leaving toward a navigation button or a key field skips validation and loading, so
            ' that control can do its own work with the current values.
            If Form.ActiveControl6 Is cmdPrimeiroLogradouro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdProximoLogradouro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdUltimoLogradouro Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is cmdLogradouroAnterior Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is mskCdPais Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is mskCdMunicipio Then
                Exit Sub
            ElseIf Form.ActiveControl6 Is txtCdSgUF Then
                Exit Sub
            ElseIf supValidaCampo(mskcdLogradouro) = False Then
                Exit Sub
            ElseIf mskcdLogradouro.Text = "" Then
                Call supSMsgBox("Falta informar o logradouro.", vbExclamation)
                Call supVoltaCampo(mskcdLogradouro)
                Exit Sub
            End If
            ' The key is locked before the load, so the record on screen always matches the key
            ' fields.
            mskcdLogradouro.Enabled = False
            mskCdPais.Enabled = False
            txtCdSgUF.Enabled = False
            mskCdMunicipio.Enabled = False
            ' Turns a zero or non-numeric code into "1"; for example, a typed "0" loads code 1.
            Call ReabreArquivo()

            Call Le_RegLogradouro()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Módulo: MSkCdMunicipio                            |
    '| Ação: Verifica se o município já foi cadastrado    |
    '+---------------------------------------------------+
    Public Sub MSkCdMunicipio_Leave()
        Try
            ' Going back to the country field skips the check, so the user can correct the country
            ' first.
            If Form.ActiveControl6 Is mskCdPais Then
                Exit Sub
            ElseIf supValidaCampo(mskCdMunicipio) = False Then
                Exit Sub
            ElseIf supCampoPreenchido(mskCdMunicipio) = False Then
                Exit Sub
            End If

            ' The lookup uses the UF code from Tag. An empty description means the municipality
            ' does not exist, and focus stays in the field.
            mskCdMunicipio.Description = ProcuraMunicipio(mskCdPais.Text, txtCdSgUF.Tag, mskCdMunicipio.Text)

            If mskCdMunicipio.Description = "" Then
                Call supSMsgBox("Município não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskCdMunicipio)
                Exit Sub
            End If

            ' Once the municipality is valid, the next free logradouro code is proposed.
            Call sequencia()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Módulo: mskCdPais                                 |
    '| Ação: Verifica se o pais foi cadastrado           |
    '+---------------------------------------------------+
    Public Sub mskCdPais_Leave()
        Try
            If supValidaCampo(mskCdPais) = False Then
                Exit Sub
            ElseIf supCampoPreenchido(mskCdPais) = False Then
                Exit Sub
            End If

            ' An empty description from ProcuraPais means the country is not registered; focus
            ' stays in the field.
            mskCdPais.Description = ProcuraPais(mskCdPais.Text)

            If mskCdPais.Description = "" Then
                Call supSMsgBox("País não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskCdPais)
                Exit Sub
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Rotina: ReabreArquivo                             |
    '| Ação: Le os registros                             |
    '+---------------------------------------------------+
    Private Sub ReabreArquivo()
        ' Runs the same UF lookup as txtCdSgUF_Leave and overwrites glbItemSelect with its result.
        glbItemSelect = ProcuraUF(mskCdPais.Text, txtCdSgUF.Text)

        If Not glbItemSelect = "" Then
            supRetiraRetorno()
            supRetiraRetorno()
            Dim lCdUF As Short = CShort(supRetiraRetorno())
        End If

        ' Val of an empty or non-numeric text is 0, so both cases give code "1"; the navigation
        ' queries and Le_RegLogradouro always receive a numeric code.
        If mskcdLogradouro.Text = "" Or Val(mskcdLogradouro.Text) = 0 Then
            mskcdLogradouro.Text = "1"
        End If

    End Sub
    '+----------------------------------------------+
    '| Rotina: Sequencia                            |
    '| Ação: Calcula o próximo número de sequencia  |
    '+----------------------------------------------+
    Private Sub sequencia()
        Dim rs1 As DAORecordset
        Dim lSQL As New StringBuilder

        Try
            ' ReabreArquivo runs first and may set the code to "1", which the query result then
            ' overwrites.
            ReabreArquivo()

            ' The first SELECT gives 1 when the municipality has no logradouro rows. The UNION
            ' branch finds each code whose next number is unused in the same UF and municipality,
            ' and returns the smallest such code plus one. For example, with codes 1, 2, 3 and 5,
            ' codes 3 and 5 have no successor, so the MIN is 3 and 4 is proposed.
            lSQL.Append(" Select 1 AS UltimoLogradouro FROM Logradouro")
            lSQL.Append(" WHERE NOT EXISTS (SELECT 1 FROM Logradouro WHERE")
            lSQL.Append(String.Format(" cdpais = {0} and cduf = {1} and cdmunicipio = {2})", ValorNumerico(mskCdPais.Text), txtCdSgUF.Tag, ValorNumerico(mskCdMunicipio.Text)))
            lSQL.Append(" Union")
            lSQL.Append(" Select MIN(CdLogradouro)+1 as UltimoLogradouro From Logradouro H1")
            lSQL.Append(" Where Not Exists (Select 1 From Logradouro H2")
            lSQL.Append(String.Format(" Where (H1.CdLogradouro+1) = H2.CdLogradouro and cduf = {0} and cdmunicipio = {1})", txtCdSgUF.Tag, ValorNumerico(mskCdMunicipio.Text)))
            lSQL.Append(String.Format(" and cduf = {0} and cdmunicipio = {1}", txtCdSgUF.Tag, ValorNumerico(mskCdMunicipio.Text)))

            If Not supCreateRecordset(lSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs1) Then
                Exit Sub
            End If

            ' A null result falls back to "1".
            If IsNull(rs1!UltimoLogradouro.Value) = False Then
                mskcdLogradouro.Text = rs1!UltimoLogradouro.Value
            Else
                mskcdLogradouro.Text = "1"
            End If

        Finally
            If Not rs1 Is Nothing Then
                rs1.Close()
            End If
            Screen6.MousePointer = vbDefault
        End Try
    End Sub
    '+----------------------------------------+
    '| Módulo: trgPosicaoLogradouro           |
    '| Ação: Muda a cor das colunas          |
    '+----------------------------------------+
    Public Sub trgPosicaoLogradouro_CellChange()
        Try
            ' Delegates to the shared grid routine on every cell change.
            supTGCellChange(trgPosicaoLogradouro)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Módulo: trgPosicaoLogradouro                      |
    '| Ação: Muda o campo quando o usuário dá um click  |
    '+---------------------------------------------------+
    Public Sub trgPosicaoLogradouro_Click()
        Try
            ' Columns 1, 3 and 7 show the segment number and looked-up names; a click there moves
            ' the cursor to the editable code column next to it.
            Select Case trgPosicaoLogradouro.ColumnIndex
                Case 1, 3 : trgPosicaoLogradouro.ColumnIndex = 2
                Case 7 : trgPosicaoLogradouro.ColumnIndex = 6
            End Select
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+--------------------------------------------------------+
    '| Módulo: trgPosicaoLogradouro                           |
    '| Ação: Abre as consultas na posição logradouro          |
    '+--------------------------------------------------------+
    Public Sub trgPosicaoLogradouro_ButtonClick()
        Try
            ' The bairro lookup is filtered by country, UF code and municipality; the type lookup
            ' is not filtered.
            If trgPosicaoLogradouro.ColumnIndex = 2 Then
                ConsultaBairro(mskCdPais.Text, CShort(txtCdSgUF.Tag), mskCdMunicipio.Text)
            ElseIf trgPosicaoLogradouro.ColumnIndex = 6 Then
                ConsultaTipoLogradouro()
            End If
            If glbItemSelect <> "" Then
                ' Writes the chosen code into the current cell, and TAB then moves on so
                ' CellValidate checks it.
                Call supTGItemSelect(trgPosicaoLogradouro)
                Call SendKeys("{TAB}", False)
                ' Cleared so that the next check of glbItemSelect does not pick up this selection
                ' again.
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+-----------------------------------------------------------+
    '| Módulo: trgPosicaoLogradouro                              |
    '| Ação: Preenche as colunas do grid com o 'Fetch'           |
    '+-----------------------------------------------------------+
    Public Sub trgPosicaoLogradouro_Fetch(ByRef Row As Integer, _
                                    ByRef col As Short, ByRef Value As String) Handles trgPosicaoLogradouro.Fetch
        Try
            ' Maps grid columns to the array: 1 is the segment, 2 the bairro code, 3 the bairro
            ' name, 4 the CEP, 5 the description, 6 the type code and 7 the type name.
            Select Case col
                Case 1 : Value = Trim(glfPosicaoLogradouro(Row).campo2)
                Case 2 : Value = Trim(glfPosicaoLogradouro(Row).campo5)
                ' The name columns are looked up on every fetch and stay empty while the code is
                ' empty, so they never call the lookup with a blank code.
                Case 3 : If Trim(glfPosicaoLogradouro(Row).campo5) <> "" Then Value = ProcuraBairro(mskCdPais.Text, CShort(txtCdSgUF.Tag), mskCdMunicipio.Text, Trim(glfPosicaoLogradouro(Row).campo5)) Else Value = ""
                Case 4 : Value = glfPosicaoLogradouro(Row).campo6
                Case 5 : Value = Trim(glfPosicaoLogradouro(Row).campo3)
                Case 6 : Value = Trim(glfPosicaoLogradouro(Row).campo4)
                Case 7 : If Trim(glfPosicaoLogradouro(Row).campo4) <> "" Then Value = ProcuraTpLogradouro(CShort(Trim(glfPosicaoLogradouro(Row).campo4))) Else Value = ""
            End Select
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+--------------------------------------------+
    '| Módulo: trgPosicaoLogradouro               |
    '| Ação: Muda a foto (cor + borda) do grid   |
    '+--------------------------------------------+
    Public Sub trgPosicaoLogradouro_Enter()
        Try
            ' Delegates the grid's focus handling to the shared routine.
            supTGGotFocus(trgPosicaoLogradouro)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+--------------------------------------------+
    '| Módulo: trgPosicaoLogradouro               |
    '| Ação: Inclui nova linha no grid           |
    '+--------------------------------------------+
    Public Sub trgPosicaoLogradouro_RowInsert(Row As Integer)
        Try
            ' A row inserted from the grid appends a numbered blank row at the end of the array.
            Call IncluiNovaLinha()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+--------------------------------------------+
    '| Módulo: trgPosicaoLogradouro               |
    '| Ação: Exclui a linha no grid              |
    '+--------------------------------------------+
    Public Sub trgPosicaoLogradouro_RowDelete(Row As Integer)
        Try
            ' A row deleted from the grid goes through excluilinha, which checks whether other
            ' tables still reference the segment.
            Call excluilinha()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Módulo: trgPosicaoLogradouro                      |
    '| Ação: Valida a digitação em cada campo do Grid   |
    '+---------------------------------------------------+
    Public Sub trgPosicaoLogradouro_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPosicaoLogradouro.CellValidate
        Dim lRow As Short
        Dim lRows As Short

        Try
            ' The grid-level validation has to pass before any column is checked.
            If supValidaCampo(trgPosicaoLogradouro) = False Then
                Exit Sub
            End If

            Select Case col
                Case 2

                    If Value <> "" Then
                        ' An unchanged bairro skips the lookup and leaves the row as it is.
                        If glfPosicaoLogradouro(Row).campo5 = Value Then
                            Exit Sub
                        End If

                        lRows = UBound6(glfPosicaoLogradouro, 1)
                        For lRow = 1 To lRows
                            If ProcuraBairro(mskCdPais.Text, CShort(txtCdSgUF.Tag), mskCdMunicipio.Text, Value) = "" Then
                                Call supSMsgBox("Bairro não cadastrado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next lRow
                    Else
                        ' An empty bairro cancels the edit, so the cell stays open.
                        Call supSMsgBox("Bairro não informado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' After a valid bairro, column 1 shows glfNrSegmento, the code is stored, and
                    ' column 3 is refreshed with the bairro name.
                    trgPosicaoLogradouro.ColumnText(1) = CStr(glfNrSegmento)
                    glfPosicaoLogradouro(Row).campo5 = Value
                    trgPosicaoLogradouro.ColumnText(3) = ProcuraBairro(mskCdPais.Text, CShort(txtCdSgUF.Tag), mskCdMunicipio.Text, Trim(glfPosicaoLogradouro(Row).campo5))
                Case 4
                    ' The CEP is mandatory; cancelling keeps the cell in edit mode.
                    If Value = "" Then
                        Call supSMsgBox("Informe o CEP.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        ' Stored as Val of the text padded to eight digits; for example, "1310100"
                        ' becomes "01310100".
                        glfPosicaoLogradouro(Row).campo6 = VBLibrary.VB6Methods.Format6(Val(Value), "00000000", 0, 0)
                    End If

                Case 5
                    ' The description is stored exactly as typed.
                    glfPosicaoLogradouro(Row).campo3 = Value
                Case 6
                    ' The type code may be left empty; a non-empty code must exist in the type
                    ' table.
                    If Value <> "" Then
                        If ProcuraTpLogradouro(CShort(Value)) = "" Then
                            Call supSMsgBox("Tipo de logradouro não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    glfPosicaoLogradouro(Row).campo4 = Value
                    ' Column 7 is refreshed with the type name; an empty code goes through Val as
                    ' 0.
                    trgPosicaoLogradouro.ColumnText(7) = ProcuraTpLogradouro(Val(Trim(glfPosicaoLogradouro(Row).campo4)))
            End Select
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Módulo: txtCdSgUF                                 |
    '| Ação: Verifica se a Unidade foi cadastrada        |
    '+---------------------------------------------------+
    Public Sub txtCdSgUF_Leave()
        Try
            ' Going back to the country field skips the check, so the country can be corrected
            ' first.
            If Form.ActiveControl6 Is mskCdPais Then
                Exit Sub
            ElseIf supValidaCampo(txtCdSgUF) = False Then
                Exit Sub
            ElseIf supCampoPreenchido(txtCdSgUF) = False Then
                Exit Sub
            End If

            ' Looks up the UF by country and typed abbreviation; an empty result means it is not
            ' registered.
            glbItemSelect = ProcuraUF(mskCdPais.Text, txtCdSgUF.Text)

            If glbItemSelect = "" Then
                Call supSMsgBox("Unidade da Federação não cadastrada.", vbExclamation)
                Call supVoltaCampo(txtCdSgUF)
                Exit Sub
            End If
            ' The three calls fill Text, Description and Tag in that order. Tag receives the
            ' numeric UF code that every query reads through CShort(txtCdSgUF.Tag), so this
            ' handler must run before any lookup, load or save.
            txtCdSgUF.Text = supRetiraRetorno()
            txtCdSgUF.Description = supRetiraRetorno()
            txtCdSgUF.Tag = supRetiraRetorno()

        Catch
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub
    '+---------------------------------------------------+
    '| Rotina: txtNaLogradouro_Leave                     |
    '| Ação: Verifica o Logradouro convertido            |
    '+---------------------------------------------------+
    Public Sub txtNaLogradouro_Leave()
        Try
            ' The abbreviation is converted with Converte_Texto before the field is validated.
            txtnaLogradouro.Text = Converte_Texto(txtnaLogradouro.Text)
            Call supValidaCampo(txtnaLogradouro)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+---------------------------------------------------+
    '| Rotina: txtNmLogradouro_Leave                     |
    '| Ação: Verifica o logradouro                       |
    '+---------------------------------------------------+
    Public Sub txtNmLogradouro_Leave()
        Try
            If supValidaCampo(txtnmLogradouro) = False Then
                Exit Sub
            ElseIf supCampoPreenchido(txtnmLogradouro) = False Then
                Exit Sub
            End If
            ' The name is converted with Converte_Texto before its length is measured.
            txtnmLogradouro.Text = Converte_Texto(txtnmLogradouro.Text)
            ' A trimmed name shorter than 31 characters is copied into an empty abbreviation. For
            ' example, "RUA DAS FLORES" (14 characters) is copied, while a 40-character name
            ' leaves the abbreviation for the user to fill. An abbreviation that is already filled
            ' is never overwritten.
            If Len6(Trim(txtnmLogradouro.Text)) < 31 And txtnaLogradouro.Text = "" Then
                txtnaLogradouro.Text = txtnmLogradouro.Text
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+-----------------------------------------------------------+
    '| Rotina: VerificaRelacionamentoLogradouro(Grava)           |
    '| Ação: Verifica se existe relacionamento do logradouro     |
    '+-----------------------------------------------------------+
    Private Function VerificaRelacionamentoLogradouro() As Boolean

        ' Starts as True, so each early Exit Function reports a reference. Only after all eight
        ' tables are checked without a match does it return False. The first matching table shows
        ' its message.
        VerificaRelacionamentoLogradouro = True

        If LeRelacionamentoLogradouro("Beneficiario", mskcdLogradouro.Text) Then
            Call supSMsgBox("Existe beneficiário cadastrado com este logradouro.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoLogradouro("EnderecoAgencia", mskcdLogradouro.Text) Then
            Call supSMsgBox("Existe endereço de agência cadastrada com este logradouro.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoLogradouro("EnderecoEmpresaTransporte", mskcdLogradouro.Text) Then
            Call supSMsgBox("Existe endereço de empresa de transporte cadastrada com este logradouro.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoLogradouro("EntidadeExterna", mskcdLogradouro.Text) Then
            Call supSMsgBox("Existe entidade externa cadastrada com este logradouro.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoLogradouro("Filial", mskcdLogradouro.Text) Then
            Call supSMsgBox("Existe filial cadastrada com este logradouro.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoLogradouro("Pessoa", mskcdLogradouro.Text) Then
            Call supSMsgBox("Existe pessoa cadastrada com este logradouro.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoLogradouro("Responsavel", mskcdLogradouro.Text) Then
            Call supSMsgBox("Existe responsável cadastrada com este logradouro.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoLogradouro("Sindicato", mskcdLogradouro.Text) Then
            Call supSMsgBox("Existe sindicato cadastrado com este logradouro.", vbExclamation)
            Exit Function
        End If

        VerificaRelacionamentoLogradouro = False
    End Function
    '+-------------------------------------------------------------+
    '| Rotina: VerificaRelacionamentoSegmentoLogr(Grava)           |
    '| Ação: Verifica se existe relacionamento do segmento logr.   |
    '+-------------------------------------------------------------+
    Private Function VerificaRelacionamentoSegmentoLogr() As Boolean

        ' Same eight tables as VerificaRelacionamentoLogradouro, checked against the segment
        ' number in campo2 of the row selected in the grid.
        VerificaRelacionamentoSegmentoLogr = True

        If LeRelacionamentoSegmentoLogr("Beneficiario", mskcdLogradouro.Text, glfPosicaoLogradouro(trgPosicaoLogradouro.RowIndex).campo2) Then
            Call supSMsgBox("Existe beneficiário cadastrado com este segmento.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoSegmentoLogr("EnderecoAgencia", mskcdLogradouro.Text, glfPosicaoLogradouro(trgPosicaoLogradouro.RowIndex).campo2) Then
            Call supSMsgBox("Existe endereço de agência cadastrada com este segmento.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoSegmentoLogr("EnderecoEmpresaTransporte", mskcdLogradouro.Text, glfPosicaoLogradouro(trgPosicaoLogradouro.RowIndex).campo2) Then
            Call supSMsgBox("Existe endereço de empresa de transporte cadastrada com este segmento.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoSegmentoLogr("EntidadeExterna", mskcdLogradouro.Text, glfPosicaoLogradouro(trgPosicaoLogradouro.RowIndex).campo2) Then
            Call supSMsgBox("Existe entidade externa cadastrada com este segmento.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoSegmentoLogr("Filial", mskcdLogradouro.Text, glfPosicaoLogradouro(trgPosicaoLogradouro.RowIndex).campo2) Then
            Call supSMsgBox("Existe filial cadastrada com este segmento.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoSegmentoLogr("Pessoa", mskcdLogradouro.Text, glfPosicaoLogradouro(trgPosicaoLogradouro.RowIndex).campo2) Then
            Call supSMsgBox("Existe pessoa cadastrada com este segmento.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoSegmentoLogr("Responsavel", mskcdLogradouro.Text, glfPosicaoLogradouro(trgPosicaoLogradouro.RowIndex).campo2) Then
            Call supSMsgBox("Existe responsável cadastrada com este segmento.", vbExclamation)
            Exit Function
        ElseIf LeRelacionamentoSegmentoLogr("Sindicato", mskcdLogradouro.Text, glfPosicaoLogradouro(trgPosicaoLogradouro.RowIndex).campo2) Then
            Call supSMsgBox("Existe sindicato cadastrado com este segmento.", vbExclamation)
            Exit Function
        End If

        VerificaRelacionamentoSegmentoLogr = False
    End Function
    '+-------------------------------------------------------------+
    '| Rotina: ValorNumerico                                       |
    '| Ação: Converte o texto informado para valor numérico        |
    '+-------------------------------------------------------------+
    Private Function ValorNumerico(ByVal parValor As String) As String
        ' A blank or space-only text is returned unchanged and is not converted to a number.
        If Trim(parValor) = "" Then
            Return parValor
        End If
        ' Val reads the leading number and CLng rounds it. For example, "0042" becomes "42" and
        ' "12.6" becomes "13".
        Return CStr(CLng(Val(parValor)))
    End Function
End Class
