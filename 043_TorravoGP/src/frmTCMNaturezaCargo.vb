' Lets the user give each job title (Cargo) a TCM nature code and saves these choices in
' TCMPA_NATUREZA_CARGO. On load, an editable grid is built with a hidden cargo key, a label column
' and a code combo. The Limpa button fills the grid from a left join of Cargo to the mapping
' table, so cargos with no mapping carry a -1 marker. Changing a code enables Grava, which walks
' every grid row in one transaction: marked rows get an INSERT and the others an UPDATE. It then
' commits and reloads through Limpa. The glfGrid recordset is the state that loading, validation
' and saving all share.
Imports SULibrary
Imports VBLibrary

Friend Class frmTCMNaturezaCargo
   ''' <summary>
   ''' Wraps the trgMensagens control; its Dados recordset holds the rows that subPopularGrid loads
   ''' and sbbButtonBar_Grava writes back.
   ''' </summary>
   Private WithEvents glfGrid As clsGridData

   Private Sub Form_Load()
      Try
         ' The tag works as a one-shot flag: Form_Paint sees it and clears the form only on the
         ' first paint after loading.
         Me.Tag = "#LIMPA#"

         Call ajustaPropriedadesPadrao(Me)

         Call subInicializaGrid()
      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub


   Private Sub subInicializaGrid()
      trgMensagens.Clear()
      glfGrid = New clsGridData
      ' Codes can be edited, but the user cannot add or delete rows, so the row set comes only
      ' from subPopularGrid.
      glfGrid.ExcluirLinhaVaziaAoSair = True
      glfGrid.Editavel = True
      glfGrid.PermiteInserirRegistros = False
      glfGrid.PermiteExcluirRegistros = False
      glfGrid.Grid = trgMensagens
      glfGrid.AdicionaColuna("CD_CARGO", enuGridColumnType.gdgtString, "CD_CARGO")
      With glfGrid.ColunaPorNome("CD_CARGO")
         .ExibirBotaoConsulta = False
         .Obrigatorio = False
         .Tamanho = 30
         .AlinhamentoTitulo = SUControls.SUGridAlignment.vbSGAlignLeft
         .AlinhamentoConteudo = SUControls.SUGridAlignment.vbSGAlignLeft
         ' The column stays hidden but keeps the cargo key that Grava reads to build the INSERT
         ' and UPDATE statements.
         .Visivel = False
      End With
      glfGrid.AdicionaColuna("CARGO", enuGridColumnType.gdgtString, "Cargos")
      With glfGrid.ColunaPorNome("CARGO")
         .ExibirBotaoConsulta = False
         .Obrigatorio = False
         .Tamanho = 30
         .AlinhamentoTitulo = SUControls.SUGridAlignment.vbSGAlignLeft
         .AlinhamentoConteudo = SUControls.SUGridAlignment.vbSGAlignLeft
      End With

      glfGrid.AdicionaColuna("cdTCM", enuGridColumnType.gdgtComboBox, "Código para TCM")
      With glfGrid.ColunaPorNome("cdTCM")
         .ExibirBotaoConsulta = False
         .Obrigatorio = False
         .AlinhamentoTitulo = SUControls.SUGridAlignment.vbSGAlignLeft
         .AlinhamentoConteudo = SUControls.SUGridAlignment.vbSGAlignLeft
         .Tamanho = 50
         ' The blank entry stores the string "null". Grava skips it for cargos with no mapping and
         ' writes it as SQL NULL for cargos that already have one.
         .AddItemCombo("null", "")
         .AddItemCombo(1, "1 - Nível superior completo ou nível médio com especialização, exceto quando se enquadrar nos códigos 2 ou 3")
         .AddItemCombo(2, "2 - Profissão regulamentada privativa de profissionais de saúde")
         .AddItemCombo(3, "3 - Professor")
         .AddItemCombo(4, "4 - Eletivo")
         .AddItemCombo(0, "0 - Outras")
         .Editavel = True
      End With

      ' MontaGrid runs after every AdicionaColuna so the grid is built with all three columns
      ' defined.
      glfGrid.MontaGrid()
      glfGrid.Atualiza()
   End Sub

   Private Sub subPopularGrid()
      Dim strSQL As String
      ' Existing rows are cleared first so each reload replaces the grid contents instead of
      ' adding to them.
      glfGrid.Dados.DeleteAll()

      strSQL = String.Empty
      strSQL = strSQL & " SELECT Cargo.cdCargo AS CD_CARGO, "
      ' The label joins code and description; for example, cdCargo 12 with dsCargo "Professor"
      ' shows as "12 - Professor".
      strSQL = strSQL & "        ( Cast ( Cargo.cdCargo AS VARCHAR ( 5 ) ) + ' - ' + Cargo.dsCargo ) AS CARGO ,"
      strSQL = strSQL & "       TCMPA_NATUREZA_CARGO.ID,"
      strSQL = strSQL & "       TCMPA_NATUREZA_CARGO.CD_NATUREZA_CARGO as cdTCM,"
      ' The left join leaves CD_CARGO null when a cargo has no mapping row, so coalesce turns it
      ' into -1; Grava uses that to choose insert over update.
      strSQL = strSQL & "       coalesce(TCMPA_NATUREZA_CARGO.CD_CARGO,-1) PossuiDepara"
      strSQL = strSQL & " FROM Cargo"
      strSQL = strSQL & "       LEFT JOIN TCMPA_NATUREZA_CARGO"
      strSQL = strSQL & "              ON Cargo.cdCargo = TCMPA_NATUREZA_CARGO.CD_CARGO"

      glfGrid.Dados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

      ' With an empty Cargo table, one blank row is added so the grid still has a row to show.
      If glfGrid.Dados.Count = 0 Then
         glfGrid.Dados.Insert()
      End If

      glfGrid.Atualiza()
      trgMensagens.RowIndex = 1
      sbbButtonBar.ButtonEnabled("Exclui") = False
   End Sub

   ''' <summary>
   ''' Builds a literal INSERT from the two numbers; for example, cargo 12 with code 3 gives VALUES
   ''' ( 12 , 3 ).
   ''' </summary>
   Private Function funMontaInsert(ByVal parCdCargo As Short, _
                                   ByVal parCdTCM As Short) As String
      Dim strSQL As String

      strSQL = ""
      strSQL = strSQL & vbCrLf & "   insert into TCMPA_NATUREZA_CARGO            "
      strSQL = strSQL & vbCrLf & "               (                               "
      strSQL = strSQL & vbCrLf & "                 CD_CARGO                      "
      strSQL = strSQL & vbCrLf & "               , CD_NATUREZA_CARGO             "
      strSQL = strSQL & vbCrLf & "               )                               "
      strSQL = strSQL & vbCrLf & "        Values                                 "
      strSQL = strSQL & vbCrLf & "               (                               "
      strSQL = strSQL & vbCrLf & "                 " & parCdCargo & "            "
      strSQL = strSQL & vbCrLf & "               , " & parCdTCM & "              "
      strSQL = strSQL & vbCrLf & "               )                               "
      strSQL = strSQL & vbCrLf & "                                               "

      funMontaInsert = strSQL
   End Function

   Private Function funMontaUpdate(ByVal parCdCargo As Short, _
                                   ByVal parCdTCM As String) As String
      Dim strSQL As String

      ' Only "null" or a numeric text goes into the SQL. A value such as "abc" becomes "null",
      ' while "2" stays as it is.
      If parCdTCM <> "null" AndAlso Not IsNumeric(parCdTCM) Then
         parCdTCM = "null"
      End If

      strSQL = ""
      strSQL = strSQL & vbCrLf & "   update TCMPA_NATUREZA_CARGO                   "
      strSQL = strSQL & vbCrLf & "      Set CD_NATUREZA_CARGO = " & parCdTCM & "   "
      ' The 1=1 condition lets every real filter start with "and".
      strSQL = strSQL & vbCrLf & "    where 1=1                                    "
      strSQL = strSQL & vbCrLf & "      and CD_CARGO = " & parCdCargo & "          "
      strSQL = strSQL & vbCrLf & "                                                 "

      funMontaUpdate = strSQL
   End Function

   Private Sub Form_Paint()
      Try
         With Me
            If .Tag = "#LIMPA#" Then
               .Tag = ""
               Call supLimpaForm(Me)
            End If
         End With
      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
      Try
         glfGrid.Dados.MoveFirst()
         ' Authorization is checked before any transaction starts; on refusal the cursor is reset
         ' and nothing is written.
         If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
         End If

         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
         ' A single transaction covers the whole loop and is committed only after every row has
         ' been processed.
         supBeginTrans()

         glfGrid.Dados.MoveFirst()
         While Not glfGrid.Dados.EOF
            ' A value of -1 comes from the coalesce in subPopularGrid and means the cargo has no
            ' row in TCMPA_NATUREZA_CARGO yet.
            If glfGrid.Dados.Fields("PossuiDePara").AsInteger = -1 Then
               ' A new mapping is inserted only when a real code was picked; blank or "null"
               ' selections create no row.
               If glfGrid.Dados.Fields("cdTCM").AsInteger <> -1 And _
                  glfGrid.Dados.Fields("cdTCM").AsString <> "" And _
                  glfGrid.Dados.Fields("cdTCM").AsString <> "null" Then

                  If Not supCreateRecordset(funMontaInsert(glfGrid.Dados.Fields("CD_CARGO").AsInteger,
                                                     glfGrid.Dados.Fields("cdTCM").AsInteger), 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, TipoRecordset.trsSnapShot, glbPlataforma) Then
                     Call subTrataErro()
                  End If

                  If Not supLogAtualizacao(sbbButtonBar.Menu, "INC TCMPA_NATUREZA_CARGO - ID: " & glfGrid.Dados.Fields("ID").AsCurrency) Then
                  End If

               End If
            Else
               ' This test does not exclude "null", so choosing the blank entry on an existing
               ' mapping runs an UPDATE that sets the code to NULL.
               If glfGrid.Dados.Fields("cdTCM").AsInteger <> -1 And _
                  glfGrid.Dados.Fields("cdTCM").AsString <> "" Then

                  If Not supCreateRecordset(funMontaUpdate(glfGrid.Dados.Fields("CD_CARGO").AsInteger,
                                                     glfGrid.Dados.Fields("cdTCM").AsString), 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, TipoRecordset.trsSnapShot, glbPlataforma) Then
                     Call subTrataErro()
                  End If

                  Call supLogAtualizacao(sbbButtonBar.Menu, "ALT TCMPA_NATUREZA_CARGO - ID: " & glfGrid.Dados.Fields("ID").AsCurrency)
               End If
            End If

            glfGrid.Dados.MoveNext()
         End While

         ' The commit happens once, after the loop has visited every row.
         supCommitTrans()

         Call supLimpaForm(Me)

         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

         ' Reloading through Limpa re-reads the join, so rows inserted just now come back with
         ' their real CD_CARGO instead of -1.
         Call sbbButtonBar_Limpa()
      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      Try
         ' Grava stays off until a code cell is changed by the CellValidate handler.
         sbbButtonBar.ButtonEnabled("Grava") = False

         Call subPopularGrid()

         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub subTrataErro()
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      ' supVerificaErro decides the handling for the current Err: trtReInicia resumes, and
      ' trtLimpaTela clears the form.
      Select Case supVerificaErro(Err)
         Case enuTrataErro.trtReInicia
            Resume
         Case enuTrataErro.trtLimpaTela
            Call supLimpaForm(Me)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
      End Select

   End Sub

   Private Sub trgMensagens_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMensagens.CellValidate
      Try
         ' Only edits in column 3 matter here, and only when the new value differs from the cell's
         ' current text. In that case supPermiteGravacao decides whether Grava is enabled.
         If col = 3 Then
            If Value <> trgMensagens.ColumnText(col) Then
               sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            End If
         End If
      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub InitializeComponents()
      MyBase.ObjectIsInitializing = True
      InitializeComponent()
      MyBase.ObjectIsInitializing = False
   End Sub
End Class
