' Adds a numeric entity-code field in its own frame to an existing form, keeps one entity value
' per grid row in memory, and stores those values in table TCPRHistoricoCedencia, keyed by
' matricula, contract and start date. Init must run first, because it finds the host frame,
' creates the new frame and mask, and defines the container fields that every other method uses.
' Ler loads the stored entity for one record into the mask and adds a container record for it.
' Critica keeps container records in step with grid actions, chosen by the "Operação" parameter.
' Gravar replaces all stored rows for the matricula and contract with the container's filled
' records, and Excluir deletes them.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clsTriggerTCEPRMvtoCedencia
   Implements ITriggerTCE

   ''' <summary>
   ''' Returned unchanged by ITriggerTCE_HeightCamposTCE as the height the added fields need.
   ''' </summary>
   Private Const HEIGHT_CAMPOS_TCE As Short = 400
   Private WithEvents FORM_ME As VB6Form

   Private WithEvents fraEntidade As VB6Frame
   Private WithEvents fraInfoTCESP As VB6Frame
   Private WithEvents mskEntidadeTCSP As SUMask
   ''' <summary>
   ''' Holds one record per grid row with cdMatricula, sqContrato, dtInicio, row and cdEntidade, all
   ''' as strings. Ler and Critica fill it, and Gravar reads it to build its inserts.
   ''' </summary>
   Private locContainer As clsContainer


   ''' <summary>
   ''' Left empty, so event notifications through the interface have no effect here.
   ''' </summary>
   Public Sub Evento(ByVal parParametros As clsContainer) Implements ITriggerTCE.Evento

   End Sub

   Private Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs As String())

   End Sub

   ''' <summary>
   ''' On leaving the mask, marks it as filled only when supValidaCampo accepts its content.
   ''' </summary>
   Private Sub mskEntidadeTCSP_Leave() Handles mskEntidadeTCSP.Leave
      If supValidaCampo(mskEntidadeTCSP) Then
         supCampoPreenchido(mskEntidadeTCSP)
      End If
   End Sub

   Private Sub ITriggerTCE_Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
      FORM_ME = parForm

      ' The host form must already hold controls named "fraEntidade" and "cmdOK". The new frame is
      ' created inside fraEntidade.
      fraEntidade = FORM_ME.Controls6("fraEntidade")
      fraInfoTCESP = FORM_ME.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCESP", fraEntidade)
      With fraInfoTCESP
         .Visible = True
         .Enabled = True
         .Caption = "Informações para o TCE"
         .Top = 1500
         .Left = 6030
         .Width = 3000
         .Height = 900
         ' One less than cmdOK's tab index puts the new frame just before the OK button in tab
         ' order.
         .TabIndex = FORM_ME.Controls6("cmdOK").TabIndex - 1
      End With

      ' The mask is a child of the new frame, so its Top and Left are measured from that frame's
      ' corner.
      mskEntidadeTCSP = FORM_ME.Controls6.Add("suMask.ocxMask", "mskEntidadeTCSP", fraInfoTCESP)
      With mskEntidadeTCSP
          .Visible = True
          .Enabled = True
          .Caption = "Entidade do TCE:"
          .Top = 270
          .Left = 255
          .Width = 2595
          .Height = 285
          .Alignment = SUMaskAlignment.LeftAlign
          .DataType = SUMaskDataType.Numeric
          ' Ten digit placeholders match MaxLength 10. ValidarCampos separately rejects values
          ' above 2147483647, the largest 32-bit signed integer.
          .Mask = "##########"
          .MaxLength = 10
      End With

      ' A new container is built on each Init, so records from an earlier call are dropped.
      locContainer = New clsContainer
      locContainer.AddField("cdMatricula", enuContainerDataType.clsString)
      locContainer.AddField("sqContrato", enuContainerDataType.clsString)
      locContainer.AddField("dtInicio", enuContainerDataType.clsString)
      locContainer.AddField("row", enuContainerDataType.clsString)
      locContainer.AddField("cdEntidade", enuContainerDataType.clsString)


   End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function


   Private Sub ITriggerTCE_Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
      ' Cria Recordset

      ' Cria comando SQL
      glbSQL = "SELECT TCPRHistoricoCedencia.*  "
      glbSQL = glbSQL & " FROM TCPRHistoricoCedencia  "
      ' Val turns the key values into numbers before they are joined into the SQL, so text that is
      ' not numeric becomes 0. The start date is formatted month first and wrapped in #
      ' delimiters.
      glbSQL = glbSQL & " WHERE cdMatricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
      glbSQL = glbSQL & " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)
      glbSQL = glbSQL & " and dtInicio = #" & VB6Methods.Format6(parParametros.FieldByName("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
      ' On failure the mouse pointer is reset and the method returns, leaving both the form and
      ' the container unchanged.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If

      ' Atualiza form
      Call clsTriggerTCE_LimparForm()

      ' Only the first matching row's cdEntidade is shown. With no match, the mask stays empty
      ' after LimparForm.
      If Not glbSnapShot.EOF Then
         mskEntidadeTCSP.Text = glbSnapShot("cdEntidade").Value
      End If
      glbSnapShot.Close()

      ' Each call appends a new record with the caller's keys and grid row and the entity just
      ' shown in the mask.
      locContainer.Insert()
      locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
      locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
      locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
      locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
      locContainer.FieldByName("cdEntidade").AsString = mskEntidadeTCSP.Text

   End Sub

   ''' <summary>
   ''' Dispatches on the "Operação" field. Every case returns True except a failing "ValidaGrava",
   ''' and so does any operation name not listed.
   ''' </summary>
   Private Function ITriggerTCE_Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
      Dim Maior As Short = 0
      Select Case parParametros.FieldByName("Operação").AsString
         Case "Limpa Container"
            'Limpa o container que armazena o campo
            locContainer.DeleteAll()

         Case "ValidaGrava"

            ' Fails at the first record with an empty entity. An empty container passes.
            If locContainer.Count > 0 Then

               locContainer.MoveFirst()
               While Not locContainer.EOF
                  If locContainer.FieldByName("cdEntidade").AsString = "" Then
                     Return False
                  End If
                  locContainer.MoveNext()
               End While
            End If

         Case "Ler"

            ' The mask is cleared first, so a grid row with no container record shows an empty
            ' field.
            mskEntidadeTCSP.Text = ""

            If locContainer.Count > 0 Then

               locContainer.MoveFirst()
               While Not locContainer.EOF
                  If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                     mskEntidadeTCSP.Text = locContainer.FieldByName("cdEntidade").AsString
                     Exit While
                  End If
                  locContainer.MoveNext()
               End While
            End If

         Case "Incluir"
            ' Adds a record for the new grid row with an empty entity. ValidaGrava rejects it
            ' until Alterar stores a value from the mask.
            locContainer.Insert()

            locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
            locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
            locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
            locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString

            locContainer.FieldByName("cdEntidade").AsString = ""

         Case "Excluir"
            If locContainer.Count > 0 Then

               locContainer.MoveFirst()
               While Not locContainer.EOF

                  If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                     ' Only the first record with the matching row is deleted.
                     locContainer.Delete()
                     Exit While
                  End If
                  locContainer.MoveNext()
               End While
               locContainer.MoveFirst()



               ' Renumbers the records 1, 2, 3 and so on in container order, with Maior counting
               ' from 0. For example, with rows 1, 2 and 3 and row 2 deleted, the remaining
               ' records become 1 and 2, matching the grid positions.
               While Not locContainer.EOF

                  locContainer.FieldByName("row").AsString = CStr(CShort(Maior) + CShort(1))
                  Maior = Maior + 1
                  locContainer.MoveNext()

               End While
               locContainer.MoveFirst()
            End If

         Case "Alterar"
            If locContainer.Count > 0 Then
               Dim achou As Boolean

               locContainer.MoveFirst()
               achou = False
               While Not locContainer.EOF
                  ' The matching record gets its dtInicio from the parameters and its entity from
                  ' the mask. Its matricula and contract keep their stored values.
                  If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                     achou = True

                     locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                     locContainer.FieldByName("cdEntidade").AsString = mskEntidadeTCSP.Text
                     Exit While
                  End If
                  locContainer.MoveNext()
               End While

               ' When no record has this row, a new one is added with an empty entity instead of
               ' the mask text.
               If achou = False Then
                  locContainer.Insert()
                  locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                  locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                  locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                  locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString

                  locContainer.FieldByName("cdEntidade").AsString = ""
               End If

            Else
               locContainer.Insert()
               locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
               locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
               locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
               locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString

               locContainer.FieldByName("cdEntidade").AsString = ""
            End If

      End Select

      Return True

   End Function

   ''' <summary>
   ''' Deletes every stored row for the matricula and contract, then inserts one row per container
   ''' record that has both a start date and an entity. Records missing either value are skipped
   ''' silently. Any error or failed statement returns False.
   ''' </summary>
   Private Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar

      Gravar = True
      On Error GoTo errTrata
      ' Cria comando SQL
      glbSQL = "Delete FROM TCPRHistoricoCedencia"
      glbSQL = glbSQL & " WHERE cdMatricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
      glbSQL = glbSQL & " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         GoTo errTrata
      End If

      If locContainer.Count > 0 Then

         locContainer.MoveFirst()
         While Not locContainer.EOF


            ' Records created by Incluir and never edited have an empty entity, so they are left
            ' out of the table.
            If locContainer.FieldByName("dtInicio").AsString <> "" And locContainer.FieldByName("cdEntidade").Value <> "" Then

               ' Cria comando SQL
               glbSQL = "INSERT INTO TCPRHistoricoCedencia ("
               glbSQL = glbSQL & "cdMatricula  "
               glbSQL = glbSQL & ",sqContrato  "
               glbSQL = glbSQL & ",dtInicio"
               glbSQL = glbSQL & ",cdEntidade  "
               glbSQL = glbSQL & ") VALUES ("
               glbSQL = glbSQL & Val(locContainer.FieldByName("cdMatricula").Value)
               glbSQL = glbSQL & ", " & Val(locContainer.FieldByName("sqContrato").Value)
               glbSQL = glbSQL & ", #" & VB6Methods.Format6(locContainer.FieldByName("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
               ' The entity goes in as a number through Val, in the same way as the two key
               ' columns.
               glbSQL = glbSQL & ", " & Val(locContainer.FieldByName("cdEntidade").Value)


               glbSQL = glbSQL & "  ) "

               ' A failed insert stops the loop right away and returns False.
               If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo errTrata

            End If
            locContainer.MoveNext()
         End While
      End If

      Exit Function

errTrata:


      Return False

   End Function

   ''' <summary>
   ''' Removes every stored row for the matricula and contract, whatever the start date, and returns
   ''' False if the statement fails.
   ''' </summary>
   Private Function Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir

      Excluir = True

      On Error GoTo errTrata
      ' Cria comando SQL
      glbSQL = "DELETE FROM TCPRHistoricoCedencia "
      glbSQL = glbSQL & " WHERE cdMatricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
      glbSQL = glbSQL & " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo errTrata

      Exit Function

errTrata:

      Return False

   End Function

   ''' <summary>
   ''' Clears only the mask and leaves the container unchanged.
   ''' </summary>
   Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
      mskEntidadeTCSP.Text = ""
   End Sub

   ''' <summary>
   ''' Val of empty or all-zero text is 0, so "0000000000" counts as missing, and "2147483648" fails
   ''' the second check. On either failure a message is shown and focus goes back to the mask.
   ''' </summary>
   Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
      Dim valido As Boolean = False
      If Val(mskEntidadeTCSP.Text) = 0 Then
         Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
         Call supVoltaCampo(mskEntidadeTCSP)
      ElseIf Val(mskEntidadeTCSP.Text) > 2147483647 Then
         Call supSMsgBox("O valor deste campo não pode ser maior que 2147483647.", vbExclamation + vbOKOnly)
         Call supVoltaCampo(mskEntidadeTCSP)
      Else
         valido = True
      End If

      Return valido

   End Function

    ''' <summary>
    ''' These members accept every request and return fixed results, with 0 for the absence type.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
