' Collects the month and year of the exercise that a copy will target, and returns it to the
' caller through glbMesAnoExercicio before the form unloads. Form_Load checks ICTIPO for rows with
' a situation. If it finds some, the field is filled with January of the year after
' glbMesAnoExercicioAtual and locked; if it finds none, the user may type any value. The Leave
' handler rejects values before 1753 or not later than the current exercise. Grava runs a last
' check and publishes the value, and an empty glbMesAnoExercicio tells the caller that the copy
' was refused.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class frmMesAnoExercicio
   ''' <summary>
   ''' Holds the value proposed by Form_Load when the field is locked; the result itself goes back
   ''' through glbMesAnoExercicio.
   ''' </summary>
   Private glfMesAnoExercicio As String

   Private Sub Form_Activate()
      Try
         '==============================================================================================
         'Trata Button Bar
         '==============================================================================================
         '--> Ativa Index.
         '
         sbbButtonBar.TabIndex = 0

         '-------------------------------------------------------------------------
         'Se o Mês e Ano do Exercício estiver habilitado, retorna o foco para ele
         'caso o formulário já tenha sido carregado.
         '-------------------------------------------------------------------------
         If msknrMesAnoExercicio.Enabled Then
            ' The field is only enabled when ICTIPO had no rows with a situation, so focus is
            ' returned to it just in that case.
            supVoltaCampo(msknrMesAnoExercicio)
         End If

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub Form_Load()
      Try
         '==============================================================================================
         'Carrega padrões de segurança e do sistema.
         '==============================================================================================
         Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
         ' The hourglass pointer stays up only while the default security and system properties
         ' are applied.
         ajustaPropriedadesPadrao(Me)
         Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

         '==============================================================================================
         'Cria SQL e Abre Tabela ICTIPO, verificando se tem cabeçalhos cadastrados.
         '==============================================================================================
         '--> Constroi SQL.
         '
         glbSQL = "SELECT inSituacao FROM ICTIPO"
         ' A row whose inSituacao is not empty marks the table as already in use, which decides
         ' below whether the user may choose the month.
         glbSQL = glbSQL & " WHERE inSituacao <> ''"

         '--> Desabilita "Limpa".
         '
         sbbButtonBar.ButtonEnabled("Limpa") = False

         '--> Cria SnapShot.
         '
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_snapShot, glbPlataforma) Then Exit Sub

         '--> Valida SnapShot.
         '
         If glbSnapShot.EOF Then
            ' With no such rows the user picks the month freely, so Limpa becomes useful too.
            msknrMesAnoExercicio.Enabled = True
            sbbButtonBar.ButtonEnabled("Limpa") = True
         Else
            ' Adds one year to the first day of the current exercise and keeps only its year, so
            ' month M of year Y always becomes "01/" followed by Y+1.
            msknrMesAnoExercicio.Text = "01/" & Year(VB6VariantMethods.DateAdd6("YYYY", 1, CDate6(Format6("01/" & glbMesAnoExercicioAtual, "dd/mm/yyyy", 0, 0))))
            ' The proposed value is locked, and it is the value Grava will check for later months.
            glfMesAnoExercicio = msknrMesAnoExercicio.Text
            msknrMesAnoExercicio.Enabled = False
         End If

         '--> Fecha SnapShot.
         '
         glbSnapShot.Close()
      Catch ex As Exception
         ' Failures on load, including a failed recordset, go to the shared error handler and
         ' leave the field as it was.
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Validation runs when focus leaves the field, and each rejection puts focus back on it.
   ''' </summary>
   Private Sub msknrMesAnoExercicio_Leave() Handles msknrMesAnoExercicio.Leave
      Try
         '==============================================================================================
         'Valida dados digitados no formulário.
         '==============================================================================================
         '--> Valida data.
         '
         If Not supValidaCampo(msknrMesAnoExercicio) Then Exit Sub

         '--> Validação para não permitir Mês e Ano do Exercício menor que 01/1753.
         '
         If CDbl(Format6("01/" & Format6(msknrMesAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175302 Then
            supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(msknrMesAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
            supVoltaCampo(msknrMesAnoExercicio)
         ElseIf CDbl(If(Len6(msknrMesAnoExercicio.Text) = 5, Mid(msknrMesAnoExercicio.Text, 2), Mid(msknrMesAnoExercicio.Text, 3))) < 1753 Then
            supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(msknrMesAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
            supVoltaCampo(msknrMesAnoExercicio)
         ElseIf CDate6(Format6("01/" & msknrMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)) <= CDate6(Format6("01/" & glbMesAnoExercicioAtual, "dd/mm/yyyy", 0, 0)) Then
            '-->  Validação para mês e ano da cópia difente do mês e ano antual
            supSMsgBox("O Mês e Ano do Exercício da Cópia deve ser maior que o Mês e Ano do Exercício atual.", vbExclamation)
            ' Only this rule clears the typed value; the two year rules keep it so it can be
            ' corrected.
            msknrMesAnoExercicio.Text = ""
            supVoltaCampo(msknrMesAnoExercicio)
         End If
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
      Try
         '==============================================================================================
         'Verifica preenchimento do mês e ano.
         '==============================================================================================
         If msknrMesAnoExercicio.Text = "" Then
            ' An empty field blocks saving whether it was typed or left cleared by Limpa or the
            ' Leave check.
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(msknrMesAnoExercicio)
            Exit Sub
         End If


         '----------------------------------------------------------------------------------
         'esse trecho serve para verifica se existem meses maiores que o ano de exercicio
         '----------------------------------------------------------------------------------
         If Not msknrMesAnoExercicio.Enabled Then
            '--> Constroi SQL.
            '
            glbSQL = "SELECT top 1 * FROM ICTIPO"
            ' Checks only the year of the proposed exercise; any row there with a month above 1
            ' means later months already exist.
            glbSQL = glbSQL & " WHERE nrAnoExercicio = " & Year(CDate(Format6(msknrMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND nrMesExercicio  > 1"

            '--> Cria SnapShot.
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_snapShot, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
               supSMsgBox("Não é possivel efetuar a cópia pois já existem meses maiores que " & msknrMesAnoExercicio.FormattedText, vbExclamation)
               ' Clearing the shared value before unloading tells the caller that no copy target
               ' was chosen.
               glbMesAnoExercicio = ""
               sbbButtonBar.ButtonEnabled("Grava") = False
               Unload6(Me)
               Exit Sub
            End If
         End If

         '==============================================================================================
         'Verifica ano menor a 1753.
         '==============================================================================================
         If Year(CDate(Format6(msknrMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))) < 1753 Then
            ' Repeats the lower year limit here because saving can happen without the field losing
            ' focus.
            supSMsgBox("Data não pode ser menor que 02/1753 (" & msknrMesAnoExercicio.FormattedText & ").", vbExclamation)
            msknrMesAnoExercicio.Text = ""
            supVoltaCampo(msknrMesAnoExercicio)
            Exit Sub
         Else
            ' The formatted text, with its separator, is what the caller receives.
            glbMesAnoExercicio = msknrMesAnoExercicio.FormattedText
            sbbButtonBar.ButtonEnabled("Grava") = False
         End If

         ' Reached only after a valid value was stored, so the form always closes with a result
         ' here.
         Unload6(Me)
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      Try
         '==============================================================================================
         'Limpa dados do formulário
         '==============================================================================================
         msknrMesAnoExercicio.Text = ""
         ' Returns focus so that a new month and year can be typed straight away.
         supVoltaCampo(msknrMesAnoExercicio)
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub InitializeComponents()
      MyBase.ObjectIsInitializing = True
      InitializeComponent()
      MyBase.ObjectIsInitializing = False
   End Sub
End Class
