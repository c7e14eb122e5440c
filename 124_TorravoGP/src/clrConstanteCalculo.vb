' Maintains calculation constants in the ConstanteCalculo table, each tied to a group in
' GrupoConstanteCalculo, through a form controller that browses, looks up, saves, deletes and
' prints them. Every database step builds SQL in the shared glbSQL and runs it through
' supCreateRecordset, with rows read from glbSnapShot or from a recordset passed in. Form_Load
' sets the code ceiling locLimite, clears the form and proposes the next free code. Navigation,
' lookups and leaving the code field all end in Leitura, which fills the fields and sets which
' toolbar buttons are enabled. A group field value of "0" means no group filter everywhere.
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrConstanteCalculo
    Inherits SUControlador
    ''' <summary>
    ''' Recordset shared by Leitura and sbbButtonBar_Grava: Leitura loads the current constant into
    ''' it, and Grava reopens it to decide between INSERT and UPDATE. ImprimeOKFrame declares a
    ''' local of the same name, so printing does not touch this field.
    ''' </summary>
    Dim snpConstanteCalculo As DAORecordset
    ''' <summary>
    ''' Highest code treated as a normal constant: 9999 when the main window caption contains the
    ''' Verbas-Fórmulas-Incidências text, otherwise 999. sequencia, Leitura and the delete-button
    ''' rule all read it, so it must be set before they run.
    ''' </summary>
    Dim locLimite As Short

    Public WithEvents cmdCancelImporta As ISUCommandButton
    Public WithEvents panImprime As ISUPictureBox
    Public WithEvents cmdConstanteCalculoAnterior As ISUCommandButton
    Public WithEvents mskcdGrupoConstCalculo As ISUMask
    Public WithEvents mskcdConstanteCalculo As ISUMask
    Public WithEvents txtdsConstanteCalculo As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskVlConstante As ISUMask
    Public WithEvents chkNegativo As ISUCheckBox
    Public WithEvents mskcdGrupoImp As ISUMask
    Public WithEvents fraImprime As ISUFrame
    Public WithEvents cmdPrimeiroConstanteCalculo As ISUCommandButton
    Public WithEvents cmdProximoConstanteCalculo As ISUCommandButton
    Public WithEvents cmdUltimoConstanteCalculo As ISUCommandButton

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub cmdCancelImporta_Click()
      Try

      ' Leaves without doing anything when the form's active control is this same button.
      If Form.ActiveControl6 Is cmdCancelImporta Then
         Exit Sub
      End If

      ' Hiding the panel closes the print dialog that sbbButtonBar_Imprime opened, and no report
      ' is produced.
      panImprime.Visible = False

      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
    End Sub

	Public Sub cmdConstanteCalculoAnterior_Click()
      Try

      If Form.ActiveControl6 Is cmdConstanteCalculoAnterior Then
         Exit Sub
      End If

      '''''''''''''''''''''''''''
      ' MOVIMENTA ANTERIOR INICIO
      '''''''''''''''''''''''''''
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      
      ' The query puts the nearest lower code in the first row because it keeps only codes below
      ' the current one and sorts them descending. When the group field is not "0", the search
      ' stays inside that group.
      If mskcdGrupoConstCalculo.Text <> "0" Then
      
         glbSQL = "SELECT * FROM ConstanteCalculo "
         glbSQL = glbSQL & " WHERE cdConstante < " & Val(mskcdConstanteCalculo.Text)
         glbSQL = glbSQL & " AND CdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
         glbSQL = glbSQL & " ORDER BY cdConstante DESC"
      
      Else
         
         glbSQL = "SELECT * FROM ConstanteCalculo "
         glbSQL = glbSQL & " WHERE cdConstante < " & Val(mskcdConstanteCalculo.Text)
         glbSQL = glbSQL & " ORDER BY cdConstante DESC"
         
      End If
      
      ' This call passes no recordset argument, so the rows are read from glbSnapShot.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
         Exit Sub
      End If
      
      
      ' No lower code exists, so the current record stays on screen and only the focus moves.
      If glbSnapShot.EOF Then
         supVoltaCampo(txtdsConstanteCalculo)
         glbSnapShot.Close()
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If
      
      ' An empty code field gives Val 0, so the query keeps only codes below zero; MoveLast then
      ' goes to the last of those rows, which is the lowest code. Otherwise MovePrevious runs from
      ' the first row.
      If mskcdConstanteCalculo.Text = "" Then
         glbSnapShot.MoveLast(0)
      Else
         glbSnapShot.MovePrevious()
      End If
      
      ' MovePrevious from the first row lands on BOF, and MoveFirst puts the cursor back on that
      ' row. Example with codes 3, 5 and 8 and current code 8: the rows are 5 and 3, MovePrevious
      ' reaches BOF, and MoveFirst selects 5.
      If glbSnapShot.BOF = True Then
         glbSnapShot.MoveFirst()
      End If
      
      ' The code is written to the field before Leitura runs, because Leitura queries by that
      ' field's text.
      mskcdConstanteCalculo.Text = glbSnapShot("CdConstante").Value
      glbSnapShot.Close()
      
      Leitura()
      
      sbbButtonBar.Buttons("Limpa").Enabled = True
      ' Locks the code field so the loaded record's key cannot be typed over. Limpa_form is what
      ' re-enables it.
      mskcdConstanteCalculo.Enabled = False
      supVoltaCampo(txtdsConstanteCalculo)
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub

Public Sub mskcdConstanteCalculo_ButtonClick()

   Try

   '''''''''''''''''''''''
   ' CONSULTA CONSTANTE INICIO
   '''''''''''''''''''''''
   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
   
   ' These glb variables set up the shared lookup window: its title, table, fields, column headers
   ' and the field returned. supConsultaTabela reads them and puts the chosen value in
   ' glbItemSelect.
   glbTituloConsulta = "Constante de Cálculo"
   glbNomeTabela = "ConstanteCalculo"
   glbCampo = "[cdConstante][dsConstante] [VlConstante]"
   glbNomeColunas = "[Código] [Descrição] [Valor]"
   glbRetorno = "cdConstante"
   
   ' With a group selected, the lookup lists only that group's constants; with "0" it lists all of
   ' them. Both lists are sorted by description.
   If mskcdGrupoConstCalculo.Text <> "0" Then
      
      glbSQL = "SELECT * FROM ConstanteCalculo "
      glbSQL = glbSQL & " WHERE CdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
      glbSQL = glbSQL & " ORDER BY dsConstante"
      
   Else
      
      glbSQL = "SELECT * FROM ConstanteCalculo "
      glbSQL = glbSQL & " ORDER BY dsConstante"
      
   End If
   
   glbTamanhoColunas = "10 30 10"
   glbNomeDatabase = ""
   glbConnect = glbDatabaseEmpresaODBC.Connect
   supConsultaTabela("", Nothing)
   
   ' An empty glbItemSelect means the user closed the lookup without choosing, so focus goes back
   ' to the code field.
   If glbItemSelect <> "" Then
      mskcdConstanteCalculo.Text = glbItemSelect
   Else
      supVoltaCampo(mskcdConstanteCalculo)
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
   End If
   
   If mskcdConstanteCalculo.Text = "" Then
      supVoltaCampo(mskcdConstanteCalculo)
   Else
      
      '''''''''''''''''''''''
      ' CONSULTA CONSTANTE FIM
      '''''''''''''''''''''''
      
      '''''''''''''''''''''''''''
      ' PREENCHE FORM DE CONSULTA INICIO
      '''''''''''''''''''''''''''
      Leitura()
      '''''''''''''''''''''''''
      ' PREENCHE FORM DE CONSULTA FIM
      '''''''''''''''''''''''''
      supVoltaCampo(txtdsConstanteCalculo)
   
   End If
   
   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

   Catch ex As Exception
   supTrataErro(Err, Nothing)
   End Try
End Sub

Public Sub mskcdGrupoConstCalculo_ButtonClick()

   Try

   '''''''''''''''''''''''''''
   ' CONSULTA GRUPOCONSTCALCULO INICIO
   '''''''''''''''''''''''''''
   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
   
   ' Same lookup pattern as above, run on the group table and sorted by group code.
   glbTituloConsulta = "Grupo da Constante de Cálculo"
   glbNomeTabela = "GrupoConstanteCalculo"
   glbCampo = "[cdGrupoConstante][dsGrupoConstante]"
   glbNomeColunas = "[Código] [Descrição]"
   glbRetorno = "cdGrupoConstante"

   glbSQL = "SELECT * FROM GrupoConstanteCalculo ORDER BY cdGrupoConstante"
   glbTamanhoColunas = "10 50"
   glbNomeDatabase = ""
   glbConnect = glbDatabaseEmpresaODBC.Connect
   supConsultaTabela("", Nothing)
   
   ' The code field is enabled again whether or not a group is chosen, so the user can type a new
   ' code for the chosen group.
   mskcdConstanteCalculo.Enabled = True
   If glbItemSelect <> "" Then
      mskcdGrupoConstCalculo.Text = glbItemSelect
      ' glbItemSelect is a string and is converted implicitly to the Short parameter of
      ' MostraDescricao.
      MostraDescricao(glbItemSelect)
      supVoltaCampo(mskcdConstanteCalculo)
      
   Else
      supVoltaCampo(mskcdGrupoConstCalculo)
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
   End If
   '''''''''''''''''''''''
   ' CONSULTA GRUPOCONSTCALCULO FIM
   '''''''''''''''''''''''

   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

   Catch ex As Exception
   supTrataErro(Err, Nothing)
   End Try
   
End Sub

   Public Sub sbbButtonBar_Exclui()
     ' Errors go to L1, where supVerificaErro decides whether to retry the failing statement or
     ' clear the form.
     On Error GoTo L1
     
      ' A blank description means no constant is loaded, so there is nothing to delete.
      If Trim(txtdsConstanteCalculo.Text) = "" Then
         supVoltaCampo(txtdsConstanteCalculo)
         Exit Sub
      End If
      
      ' procuraConstanteBase returns a Short and assigns True when a match exists, and True
      ' converts to -1 in VB. A result of -1 therefore means a formula base still uses this
      ' constant, and the delete is refused.
      If procuraConstanteBase(mskcdConstanteCalculo.Text) = -1 Then
         supSMsgBox("Existe Base de Fórmula vinculada a esta Constante de Cálculo", vbExclamation)
         supVoltaCampo(txtdsConstanteCalculo)
         Exit Sub
      End If

      ' When this check returns True, the delete stops and only the cursor is reset.
      If eSocial_TemFichaFinanceira_FolhaPagamento() Then
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If
      
      ' The user's confirmation is asked first, and authorization for the "Exclui" action is
      ' checked only after that. Either one can stop the delete.
      If supConfirmaExclusao() Then
         If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
         End If
         
         ' The DELETE and its audit log entry run inside one transaction, which supCommitTrans
         ' closes.
         supBeginTrans()
         
         ' The key comes from Val of the code field, so a numeric WHERE value is sent even if the
         ' text has stray characters.
         glbSQL = "DELETE FROM ConstanteCalculo WHERE cdConstante = " & Val(mskcdConstanteCalculo.Text)
         
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecSQL, glbPlataforma) Then
            GoTo L1
         End If
         
         ' The audit line is written before the commit, so it belongs to the same transaction as
         ' the delete.
         supLogAtualizacao(sbbButtonBar.Menu, "EXC CONSTANTECALCULO - cdConstante:" & mskcdConstanteCalculo.Text)
         
         supCommitTrans()
         
         ' The form is cleared once the transaction has been committed.
         supLimpaForm(Form)
         
         'LOG PARA SABER OS VALORES ANTES DO CALCULO NO PRETENDENTE
         eSocial_LogParametrosCalculo_Grava("Constante de Cálculo", "EXC CONSTANTECALCULO - cdConstante:" & mskcdConstanteCalculo.Text)
         
      Else
         supVoltaCampo(txtdsConstanteCalculo)
      End If

      Exit Sub

' supVerificaErro returns 1 to retry the failing statement with Resume, or 2 to clear the form and
' reset the cursor. Any other result leaves the sub without further action.
L1: Select Case supVerificaErro(Err)
      Case 1
         Resume
      Case 2
         supLimpaForm(Form)
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
   End Select
   End Sub

   Public Sub sbbButtonBar_Grava()
   Dim strValor As String
   strValor = ""

     ' Uses the same error routing as the delete: L1 either retries the statement or clears the
     ' form.
     On Error GoTo L1
     
      '''''''''''''''''''''''''''
      ' CONSISTÊNCIA DA CONSTANTE INICIO
      '''''''''''''''''''''''''''
      If Trim(txtdsConstanteCalculo.Text) = "" Then
         ' The description is required, and the save stops here with focus returned to the
         ' description field.
         supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
         supVoltaCampo(txtdsConstanteCalculo)
         Exit Sub
      End If

      ' The value is also required. mskVlConstante_Leave normally fills a blank value with "0", so
      ' this check catches a value that was never left.
      If Trim(mskVlConstante.Text) = "" Then
         supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
         supVoltaCampo(mskVlConstante)
         Exit Sub
      End If

      '''''''''''''''''''''''''''
      ' CONSISTÊNCIA DA CONSTANTE FIM
      '''''''''''''''''''''''''''
      
      '''''''''''''''''
      ' GRAVA CONSTANTE INICIO
      '''''''''''''''''
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      ' Looking the code up first decides the path: no row (EOF) leads to an INSERT, and an
      ' existing row leads to an UPDATE of that row.
      glbSQL = "SELECT * FROM ConstanteCalculo WHERE cdConstante = " & Val(mskcdConstanteCalculo.Text)
      
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, snpConstanteCalculo) Then
        GoTo L1
      End If
      
      ' Authorization for "Grava" is checked after the lookup query and before any write.
      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If

      If eSocial_TemFichaFinanceira_FolhaPagamento() Then
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If
      
      ' Every write below runs inside this transaction, up to supCommitTrans.
      supBeginTrans()
      
      If snpConstanteCalculo.EOF Then
         
         glbSQL = "INSERT INTO ConstanteCalculo ("
         glbSQL = glbSQL & "CdConstante, "
         glbSQL = glbSQL & "dsConstante, "
         glbSQL = glbSQL & "VlConstante, "
         glbSQL = glbSQL & "CdGrupoConstante) "
         glbSQL = glbSQL & "VALUES ("
         
         'CdConstante
         glbSQL = glbSQL & mskcdConstanteCalculo.Text
         ' The description is wrapped in double quotes, with its own quotes doubled by
         ' supDuplicaAspas so the literal stays closed.
         glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsConstanteCalculo.Text) & """"
         
         'VlConstante
         If mskVlConstante.Text = "0" Then
            ' A value of exactly "0" is stored as is, so the negative flag has no effect on zero.
            strValor = supConverteNumeroFormatoAmericano(mskVlConstante.Text)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(mskVlConstante.Text)
         Else
            ' strValor keeps the same converted value that goes into the SQL, so it can be reused
            ' in the log. When chkNegativo is checked the number is negated first: typing 12 with
            ' the box checked stores -12. Leitura reverses this by showing 12 and ticking the box.
            strValor = supConverteNumeroFormatoAmericano(If(chkNegativo.Value <> 0, CDbl(mskVlConstante.Text) * (-1), mskVlConstante.Text))
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(chkNegativo.Value <> 0, CDbl(mskVlConstante.Text) * (-1), mskVlConstante.Text))
         End If
         
         'CdGrupoConstante
         glbSQL = glbSQL & ", " & mskcdGrupoConstCalculo.Text
         
         ' The group code is taken as raw field text. Limpa_form sets it to "0", so a constant
         ' without a chosen group is saved with group 0.
         glbSQL = glbSQL & ")"
         
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecSQL, glbPlataforma) Then
            GoTo L1
         End If
         
         supLogAtualizacao(sbbButtonBar.Menu, "INC CONSTANTECALCULO - cdConstante:" & mskcdConstanteCalculo.Text)

         'LOG PARA SABER OS VALORES ANTES DO CALCULO NO PRETENDENTE
         eSocial_LogParametrosCalculo_Grava("Constante de Cálculo", "INC CONSTANTECALCULO -  cdConstante:" & mskcdConstanteCalculo.Text)
         
      Else
         
         ' The UPDATE also rewrites CdConstante with the same value that the WHERE clause matches,
         ' so the key does not change.
         glbSQL = "UPDATE ConstanteCalculo SET "
         
         'CdConstante
         glbSQL = glbSQL & "CdConstante = " & mskcdConstanteCalculo.Text
         glbSQL = glbSQL & ", dsConstante = """ & supDuplicaAspas(txtdsConstanteCalculo.Text) & """"
         
         'VlConstante
         If mskVlConstante.Text = "0" Then
            strValor = supConverteNumeroFormatoAmericano(mskVlConstante.Text)
            glbSQL = glbSQL & ", VlConstante = " & supConverteNumeroFormatoAmericano(mskVlConstante.Text)
         Else
            strValor = supConverteNumeroFormatoAmericano(If(chkNegativo.Value <> 0, CDbl(mskVlConstante.Text) * (-1), mskVlConstante.Text))
            glbSQL = glbSQL & ", VlConstante = " & supConverteNumeroFormatoAmericano(If(chkNegativo.Value <> 0, CDbl(mskVlConstante.Text) * (-1), mskVlConstante.Text))
         End If
         
         'CdGrupoConstante
         glbSQL = glbSQL & ", CdGrupoConstante = " & mskcdGrupoConstCalculo.Text
         
         glbSQL = glbSQL & " WHERE "
         ' The row is matched on Val of the code, the same key used by the lookup query above.
         glbSQL = glbSQL & "CdConstante = " & Val(mskcdConstanteCalculo.Text)
         
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecSQL, glbPlataforma) Then
            GoTo L1
         End If
         
         supLogAtualizacao(sbbButtonBar.Menu, "ALT CONSTANTECALCULO - cdConstante:" & mskcdConstanteCalculo.Text)

         'LOG PARA SABER OS VALORES ANTES DO CALCULO PRETENDENTE
         eSocial_LogParametrosCalculo_Grava("Constante de Cálculo", "ALT CONSTANTECALCULO - cdConstante:" & mskcdConstanteCalculo.Text & " VlConstante : " & strValor & " CdGrupoConstante : " & mskcdGrupoConstCalculo.Text & " dsConstante : " & txtdsConstanteCalculo.Text)
         
      End If
      
      ' The lookup recordset is closed before the commit, on both the insert and the update paths.
      snpConstanteCalculo.Close()
      
      supCommitTrans()
      
      ' After a successful save the form is cleared, so the next entry starts from an empty form.
      supLimpaForm(Form)
      
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      
      Exit Sub

L1: Select Case supVerificaErro(Err)
      Case 1
         Resume
      Case 2
         supLimpaForm(Form)
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
   End Select
   End Sub

   Public Sub mskcdGrupoImp_ButtonClick()

      Try
   
      '''''''''''''''''''''''''''
      ' CONSULTA GRUPOCONSTANTECALCULO INICIO
      '''''''''''''''''''''''''''
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      
      ' Uses the same group lookup as the group field, but the result goes to the print filter
      ' field mskcdGrupoImp.
      glbTituloConsulta = "Grupo Constante de Cálculo"
      glbNomeTabela = "GrupoConstanteCalculo"
      glbCampo = "[cdGrupoConstante][dsGrupoConstante]"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdGrupoConstante"
   
      glbSQL = "SELECT * FROM GrupoConstanteCalculo ORDER BY cdGrupoConstante"
      glbTamanhoColunas = "10 50"
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
      supConsultaTabela("", Nothing)
      
      ' mskcdGrupoImp gets the focus back whether or not a group was chosen.
      If glbItemSelect <> "" Then
         mskcdGrupoImp.Text = glbItemSelect
         supVoltaCampo(mskcdGrupoImp)
      Else
         supVoltaCampo(mskcdGrupoImp)
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If
      
      '''''''''''''''''''''''
      ' CONSULTA GRUPOCONSTANTE FIM
      '''''''''''''''''''''''

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub sbbButtonBar_Imprime()
      Try

      ' Resets the print filter to "0" (all groups) each time the print panel opens.
      Me.mskcdGrupoImp.Text = "0"
      panImprime.Visible = True
      fraImprime.Visible = True

      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub sbbButtonBar_Limpa()

      Try
      
      ' Save and delete stay disabled until Leitura loads or prepares a record.
      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False
      
      Limpa_form()
      
      ' After clearing, sequencia proposes the next code below locLimite, and focus then goes to
      ' the group field.
      sequencia()
      
      supVoltaCampo(mskcdGrupoConstCalculo)
      
      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub ImprimeOKFrame()

   ' This local recordset hides the class field of the same name, so printing leaves the record
   ' loaded for editing untouched.
   Dim snpConstanteCalculo As DAORecordset
   Dim cdtGrupoConst       As Short

      Try

      'SQL MONTADO
      glbSQL = "SELECT A.CdConstante, A.CdGrupoConstante, A.DsConstante, A.VlConstante, B.dsGrupoConstante "
      glbSQL = glbSQL & " FROM ConstanteCalculo A, GrupoConstanteCalculo B"

      ' Joins each constant to its group description. A print group other than "0" adds a filter
      ' on that group.
      If mskcdGrupoImp.Text <> "0" Then
         glbSQL = glbSQL & " WHERE A.CdGrupoConstante = " & Val(mskcdGrupoImp.Text)
         glbSQL = glbSQL & " AND A.CdGrupoConstante = B.cdGrupoconstante"
      Else
         glbSQL = glbSQL & " WHERE A.CdGrupoConstante = B.cdGrupoconstante"
      End If

      ' Groups by every selected column with the group code first, which yields one row per
      ' constant.
      glbSQL = glbSQL & " GROUP BY A.CdGrupoConstante, A.CdConstante, A.DsConstante, A.VlConstante, B.dsGrupoConstante"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, snpConstanteCalculo) Then
         Exit Sub
      End If

      If snpConstanteCalculo.EOF Then
         supSMsgBox("Tabela Vazia", vbExclamation)
      Else

         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
   
         '  IMPRESSÃO
         If supInicializaRelatorio(18, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

            ' Starting at -1 makes the first row always print a group header. After that, a header
            ' prints only when the group code differs from the previous row's code.
            cdtGrupoConst = -1

            Do While Not snpConstanteCalculo.EOF
               ' Lets the user stop the report; the loop ends and the report is still finalized.
               If glbRelatorioCancelado Then Exit Do
               If snpConstanteCalculo("cdGrupoConstante").Value <> cdtGrupoConst Then

                  supMontaImprimeLinhaDetalhe()
                  supImprimeLinha("Grupo Constante " & snpConstanteCalculo("dsGrupoConstante").Value, "")
                  supMontaImprimeLinhaDetalhe()

               End If
               ' The five report columns hold code, a spacer, description, a spacer and the stored
               ' value, so negative values print with their sign.
               glbColunas(1).dsTexto = snpConstanteCalculo("CdConstante").Value
               glbColunas(2).dsTexto = " "
               glbColunas(3).dsTexto = snpConstanteCalculo("dsConstante").Value
               glbColunas(4).dsTexto = " "
               glbColunas(5).dsTexto = snpConstanteCalculo("vlConstante").Value
               supMontaImprimeLinhaDetalhe()
               cdtGrupoConst = snpConstanteCalculo("cdGrupoConstante").Value

               snpConstanteCalculo.MoveNext()
            Loop

            supFinalizaRelatorio(Nothing)

         End If

      End If

      snpConstanteCalculo.Close()

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      ' Focus goes back to the code field if it is still editable, otherwise to the description of
      ' the loaded record.
      If mskcdConstanteCalculo.Enabled = True Then
         supVoltaCampo(mskcdConstanteCalculo)
      Else
         supVoltaCampo(txtdsConstanteCalculo)
      End If

      panImprime.Visible = False

      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub cmdPrimeiroConstanteCalculo_Click()
     Try
   '''''''''''''''''''''''''
   ' MOVIMENTA PRIMEIRO INICIO
   '''''''''''''''''''''''''
   
   If Form.ActiveControl6 Is cmdPrimeiroConstanteCalculo Then
      Exit Sub
   End If

   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
   
   ' TOP 1 ordered ascending returns the lowest code, within the selected group when one is
   ' chosen.
   If mskcdGrupoConstCalculo.Text <> "0" Then

      glbSQL = "SELECT TOP 1 * FROM ConstanteCalculo"
      glbSQL = glbSQL & " WHERE CdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
      glbSQL = glbSQL & " ORDER BY cdConstante"

   Else
      
      glbSQL = "SELECT TOP 1 * FROM ConstanteCalculo"
      glbSQL = glbSQL & " ORDER BY cdConstante"

   End If
   
   If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
      Exit Sub
   End If

   ' With no rows there is nothing to load, so a "Tabela Vazia" message is shown and focus stays
   ' on the code field.
   If glbSnapShot.EOF Then
      supSMsgBox("Tabela Vazia", vbExclamation)
      supVoltaCampo(mskcdConstanteCalculo)
      glbSnapShot.Close()
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
   End If
   
   mskcdConstanteCalculo.Text = glbSnapShot("CdConstante").Value
   glbSnapShot.Close()

   Leitura()

   sbbButtonBar.Buttons("Limpa").Enabled = True
   mskcdConstanteCalculo.Enabled = False
   supVoltaCampo(txtdsConstanteCalculo)
   ''''''''''''''''''''''''''''
   'MOVIMENTA PRIMEIRO FIM
   ''''''''''''''''''''''''''''
   
   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

   Catch ex As Exception
   supTrataErro(Err, Nothing)
   End Try
   End Sub
   
   Public Sub cmdProximoConstanteCalculo_Click()
     Try
      '''''''''''''''''''''''''''
      ' MOVIMENTA PROXIMO INICIO
      '''''''''''''''''''''''''''
      If Form.ActiveControl6 Is cmdProximoConstanteCalculo Then
         Exit Sub
      End If
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      
      ' Keeps codes at or above the current one in ascending order, so the first row is the
      ' current code whenever that code exists.
      If mskcdGrupoConstCalculo.Text <> "0" Then
      
         glbSQL = "SELECT * FROM ConstanteCalculo "
         glbSQL = glbSQL & " WHERE cdConstante >= " & Val(mskcdConstanteCalculo.Text)
         glbSQL = glbSQL & " AND CdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
         glbSQL = glbSQL & " ORDER BY cdConstante"
         
      Else
         
         glbSQL = "SELECT * FROM ConstanteCalculo "
         glbSQL = glbSQL & " WHERE cdConstante >= " & Val(mskcdConstanteCalculo.Text)
         glbSQL = glbSQL & " ORDER BY cdConstante"
         
      End If
      
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
         Exit Sub
      End If
      
      If glbSnapShot.EOF = True Then
         supVoltaCampo(mskcdConstanteCalculo)
         glbSnapShot.Close()
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If
      
      ' An empty code gives Val 0, so all non-negative codes match and MoveFirst picks the lowest.
      ' Otherwise MoveNext steps past the first row.
      If mskcdConstanteCalculo.Text = "" Then
         glbSnapShot.MoveFirst()
      Else
         glbSnapShot.MoveNext()
      End If
      
      ' Running past the end falls back to the last row. With codes 3, 5 and 8: from 5 the rows
      ' are 5 and 8, and MoveNext gives 8. From 8 the only row is 8, MoveNext hits EOF, and
      ' MoveLast stays on 8. From a missing 6 the only row is 8, and the result is also 8.
      If glbSnapShot.EOF Then
         glbSnapShot.MoveLast(0)
      End If
      mskcdConstanteCalculo.Text = glbSnapShot("CdConstante").Value
      glbSnapShot.Close()
      
      Leitura()
      
      sbbButtonBar.Buttons("Limpa").Enabled = True
      mskcdConstanteCalculo.Enabled = False
      supVoltaCampo(txtdsConstanteCalculo)
     
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub cmdUltimoConstanteCalculo_Click()

      Try

      '''''''''''''''''''''''''
      ' MOVIMENTA ULTIMO INICIO
      '''''''''''''''''''''''''
      
      If Form.ActiveControl6 Is cmdUltimoConstanteCalculo Then
         Exit Sub
      End If
      
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      
      ' TOP 1 ordered descending returns the highest code, within the selected group when one is
      ' chosen.
      If mskcdGrupoConstCalculo.Text <> "0" Then
         
         glbSQL = "SELECT TOP 1 * FROM ConstanteCalculo "
         glbSQL = glbSQL & " WHERE CdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
         glbSQL = glbSQL & " ORDER BY cdConstante DESC"
      
      Else
         glbSQL = "SELECT TOP 1 * FROM ConstanteCalculo "
         glbSQL = glbSQL & " ORDER BY cdConstante DESC"
         
      End If
      
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
         Exit Sub
      End If

      If glbSnapShot.EOF Then
         supSMsgBox("Tabela Vazia", vbExclamation)
         supVoltaCampo(mskcdConstanteCalculo)
         glbSnapShot.Close()
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If

      mskcdConstanteCalculo.Text = glbSnapShot("CdConstante").Value
      glbSnapShot.Close()
      
      Leitura()

      sbbButtonBar.Buttons("Limpa").Enabled = True
      mskcdConstanteCalculo.Enabled = False
      supVoltaCampo(txtdsConstanteCalculo)

      ''''''''''''''''''''''''''''
      'MOVIMENTA ULTIMO FIM
      ''''''''''''''''''''''''''''

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub
      
Public Sub Form_Load()
   
   Try

   ajustaPropriedadesPadrao(Form)

   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

   ' The caption check must come before Limpa_form and sequencia, because sequencia uses locLimite
   ' to find the next code.
   If InStr(mdiPrincipal.Caption, "Verbas-Fórmulas-Incidências") > 0 Then
      locLimite = 9999
   Else
      locLimite = 999
   End If

   Limpa_form()
   
   sequencia()
 
   VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
   
   ' Called after the form is ready, and Leitura calls it again, so buttons disabled by this rule
   ' stay disabled after each load.
   eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
   
   Catch ex As Exception
   supTrataErro(Err, Nothing)
   End Try
   
End Sub

   Private Sub Leitura()

   Dim snpAux              As DAORecordset

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      
      'HABILITA BOTAO GRAVA
      sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
      
      ' Searches by code and, when a group is selected, by that group too. A code that exists in
      ' another group lands in the not-found branch below.
      If mskcdGrupoConstCalculo.Text <> "0" Then
      
         glbSQL = "SELECT * FROM ConstanteCalculo "
         glbSQL = glbSQL & "WHERE cdConstante = " & Val(mskcdConstanteCalculo.Text)
         glbSQL = glbSQL & " AND CdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
      
      Else
         
         glbSQL = "SELECT * FROM ConstanteCalculo "
         glbSQL = glbSQL & "WHERE cdConstante = " & Val(mskcdConstanteCalculo.Text)
      
      End If
      
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, snpConstanteCalculo) Then
         GoTo L1
      End If
      
      If Not snpConstanteCalculo.EOF Then
      
          ' HABILITA BOTAO EXCLUI
          sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
          ' The code text is compared numerically with locLimite. With a limit of 999, loading
          ' code 1000 still shows it, but delete stays disabled.
          If (mskcdConstanteCalculo.Text > locLimite) Then
             sbbButtonBar.Buttons("Exclui").Enabled = False
          End If
   
         ' PREENCHE OS CAMPOS ESPECÍFICOS
         txtdsConstanteCalculo.Text = snpConstanteCalculo("dsConstante").Value
         ' The field takes the record's own group, even when the filter had been "0".
         mskcdGrupoConstCalculo.Text = snpConstanteCalculo("cdGrupoConstante").Value
      
         ' 2) lê cadastro de GrupoConstante
         glbSQL = "SELECT DsGrupoConstante FROM GrupoConstanteCalculo "
         glbSQL = glbSQL & "WHERE cdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
         
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, snpAux) Then
            GoTo L1
         End If
         
         If Not snpAux.EOF Then
           mskcdConstanteCalculo.Description = snpAux("dsGrupoConstante").Value
         Else
           mskcdConstanteCalculo.Description = "Todos"
         End If
         snpAux.Close()
         ' A stored value below zero is shown as its absolute value with chkNegativo ticked. For
         ' example, -12 displays as 12 with the box checked, and sbbButtonBar_Grava turns it back
         ' into -12.
         If snpConstanteCalculo("vlConstante").Value < 0 Then
            mskVlConstante.Text = snpConstanteCalculo("vlConstante").Value * (-1)
            chkNegativo.Value = 1
         Else
            mskVlConstante.Text = snpConstanteCalculo("vlConstante").Value
            chkNegativo.Value = 0
         End If
   
      Else
      
         ' New codes above locLimite are refused: with a limit of 999, typing 1000 shows the
         ' message and returns focus to the code field.
         If (mskcdConstanteCalculo.Text > locLimite) Then
            supSMsgBox("Constante de Cálculo deve ser Menor que 1000.", vbExclamation + vbOKOnly)
            supVoltaCampo(mskcdConstanteCalculo)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
         Else
            
            ' Searches again by code alone, to tell a code that is truly free apart from one that
            ' belongs to a different group.
            glbSQL = "SELECT * FROM ConstanteCalculo "
            glbSQL = glbSQL & "WHERE cdConstante = " & Val(mskcdConstanteCalculo.Text)
      
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
               GoTo L1
            End If
            
            ' The code exists under another group, so the sub leaves without filling the fields
            ' and without locking the code field.
            If Not glbSnapShot.EOF Then
               VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
               Exit Sub
            End If
               
               glbSnapShot.Close()
            
         End If
      
      End If

      eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
      
      snpConstanteCalculo.Close()

      ' Reached both for a loaded record and for a free new code. The key is locked from here and
      ' the user moves on to the description and value.
      mskcdConstanteCalculo.Enabled = False
      
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      
L1:
   End Sub
   
   Private Sub Limpa_form()
   
      Try

      mskcdConstanteCalculo.Clear()
      txtdsConstanteCalculo.Clear()
      mskVlConstante.Clear()
      
      mskcdGrupoConstCalculo.Text = "0"
      mskcdGrupoConstCalculo.Description = "Todos"
      chkNegativo.Value = 0
      
      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False
      
      ' Unlocks the code field that Leitura and the navigation buttons lock.
      mskcdConstanteCalculo.Enabled = True

      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Shows the description of group PCodigo. An unknown non-zero code shows a message and
   ''' refocuses the group field, while an unknown 0 is accepted silently and keeps whatever
   ''' description is already there.
   ''' </summary>
   Private Sub MostraDescricao(PCodigo As Short)
      
      glbSQL = "SELECT dsGrupoConstante FROM GrupoConstanteCalculo"
      glbSQL = glbSQL & " WHERE cdGrupoConstante = " & PCodigo
      
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
        Exit Sub
      End If
      
      If Not glbSnapShot.EOF Then
        mskcdGrupoConstCalculo.Description = glbSnapShot("dsGrupoConstante").Value
      Else
        If PCodigo <> 0 Then
          supSMsgBox("Grupo Constante não cadastrado.", vbExclamation)
          supVoltaCampo(mskcdGrupoConstCalculo)
          ' This early exit returns before the glbSnapShot.Close at the end of the sub.
          Exit Sub
        End If
      End If
      glbSnapShot.Close()
   End Sub

   Public Sub MskCdConstanteCalculo_Leave()
      Try

   ' Leaving the field to press a navigation button skips validation and loading, so the button's
   ' own search runs instead.
   If Form.ActiveControl6 Is cmdProximoConstanteCalculo Then
      Exit Sub
   End If

   If Form.ActiveControl6 Is cmdConstanteCalculoAnterior Then
      Exit Sub
   End If

   If Form.ActiveControl6 Is cmdPrimeiroConstanteCalculo Then
      Exit Sub
   End If

   If Form.ActiveControl6 Is cmdUltimoConstanteCalculo Then
      Exit Sub
   End If

   ' supValidaCampo can stop the check before the required-field test and Leitura run.
   If Not supValidaCampo(mskcdConstanteCalculo) Then
      Exit Sub
   End If
   
   '''''''''''''''''''''''''''''''''
   ' CONSISTÊNCIA DA TABELA INICIO
   '''''''''''''''''''''''''''''''''
   If mskcdConstanteCalculo.Text = "" Then
      supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
      supVoltaCampo(mskcdConstanteCalculo)
      Exit Sub
   End If
   
   ' Leaving a filled code field either loads that constant or prepares a new one, according to
   ' the branches in Leitura.
   Leitura()

   Catch ex As Exception
   supTrataErro(Err, Nothing)
   End Try
   End Sub

   Public Sub mskcdGrupoConstCalculo_Leave()

   Try

   ' Skips validation when focus moves to a navigation button, the same rule as the code field.
   If Form.ActiveControl6 Is cmdProximoConstanteCalculo Then
      Exit Sub
   End If

   If Form.ActiveControl6 Is cmdConstanteCalculoAnterior Then
      Exit Sub
   End If

   If Form.ActiveControl6 Is cmdPrimeiroConstanteCalculo Then
      Exit Sub
   End If

   If Form.ActiveControl6 Is cmdUltimoConstanteCalculo Then
      Exit Sub
   End If

   If Not supValidaCampo(mskcdGrupoConstCalculo) Then
      Exit Sub
   End If
   
   '''''''''''''''''''''''''''''''''
   ' CONSISTÊNCIA DA TABELA INICIO
   '''''''''''''''''''''''''''''''''
   If mskcdGrupoConstCalculo.Text = "" Then
      ' Clearing the description shown on the code field keeps it from pointing to a group that is
      ' no longer selected.
      mskcdConstanteCalculo.Description = ""
      supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
      supVoltaCampo(mskcdGrupoConstCalculo)
      Exit Sub
   End If
   
   ' CShort turns the field text into the Short that MostraDescricao expects.
   MostraDescricao(CShort(mskcdGrupoConstCalculo.Text))
  
   Catch ex As Exception
   supTrataErro(Err, Nothing)
   End Try
   
   End Sub

   Public Sub mskVlConstante_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

   Try

   ' Passes each key press to the shared special-key routine for this value field.
   supVerificaTeclasEspeciais(mskVlConstante, KeyCode)

   Catch ex As Exception
   supTrataErro(Err, Nothing)
   End Try
End Sub
   
   Public Sub mskVlConstante_Leave()
      
      Try

      ' If supValidaCampo fails, the sub exits and the blank-to-zero default below is skipped.
      If Not supValidaCampo(mskVlConstante) Then
         Exit Sub
      End If
      
      '''''''''''''''''''''''''''''''''''''
      ' CONSISTÊNCIA DA VALOR DA CONSTANTE INICIO
      '''''''''''''''''''''''''''''''''''''
      If Trim(mskVlConstante.Text) = "" Then
        ' A blank value becomes "0", which sends sbbButtonBar_Grava down its zero branch, where
        ' the negative flag is ignored.
        mskVlConstante.Text = "0"
      End If
      
      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Returns True, which is -1 as a Short, when any BaseFormula row has this constant as
   ''' cdConteudo with launch type CT or AR. Otherwise it returns False, which is 0. If the query
   ''' fails, it jumps to L1 and keeps the False value.
   ''' </summary>
   Private Function procuraConstanteBase(PConstanteCalculo As Object) As Short

      Dim ConstanteCalculo As DAORecordset

      procuraConstanteBase = False

      glbSQL = "SELECT cdFormula FROM BaseFormula WHERE cdConteudo = " & PConstanteCalculo & " AND (TpLancamento = 'CT' OR TpLancamento = 'AR')"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, ConstanteCalculo) Then
         GoTo L1
      End If

      If Not ConstanteCalculo.EOF Then
         procuraConstanteBase = True
      End If

      ConstanteCalculo.Close()

   L1:
   End Function
   
   ''' <summary>
   ''' Proposes the next code: it finds the highest existing code below locLimite and writes that
   ''' code plus 1 to the code field. With a limit of 999 and codes 1, 2, 998 and 1500, the field
   ''' gets 999. With no rows, the field stays as Limpa_form left it.
   ''' </summary>
   Private Sub sequencia()
   
   '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
   ' SEQUENCIA INICIO
   '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
   ' PROCURAR O ULTIMO REGISTRO NA TABELA
      glbSQL = "SELECT * FROM ConstanteCalculo"
      glbSQL = glbSQL & " WHERE CdConstante < " & locLimite
      glbSQL = glbSQL & " ORDER BY cdConstante"
      
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
        Exit Sub
      End If
      
      If glbSnapShot.EOF = False Then
         glbSnapShot.MoveLast(0)
         mskcdConstanteCalculo.Text = glbSnapShot("CdConstante").Value + 1
      End If
      
      glbSnapShot.Close()
   
 
   '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
   ' SEQUENCIA FIM
   '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
   
   End Sub

   Public Sub txtdsConstanteCalculo_Leave()
   
      Try

      ' Checks the description with supValidaCampo and then with supCampoPreenchido.
      ' sbbButtonBar_Grava repeats the blank check before saving.
      If Not supValidaCampo(txtdsConstanteCalculo) Then
         Exit Sub
      End If
      
      '''''''''''''''''''''''''''''''''
      ' CONSISTÊNCIA DA TABELA INICIO
      '''''''''''''''''''''''''''''''''
      supCampoPreenchido(txtdsConstanteCalculo)

      Catch ex As Exception
      supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub btnImprimeFrame_Click()

      ' Runs the report with whatever group is in mskcdGrupoImp, where "0" prints all groups, and
      ' ImprimeOKFrame then hides the print panel.
      ImprimeOKFrame()

   End Sub

End Class
