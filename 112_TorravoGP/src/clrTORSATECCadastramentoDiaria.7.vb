' Loads the per-diem movements of one registration and contract into the trgMovimento grid, and
' writes the rows held in snpDataControl back to TORSATECMovimentoDiaria. FuncionarioEspecifico
' reads the table into two parallel arrays with 21 fields each: LocMovimento feeds the grid, and
' ArrayAnterior keeps a second copy of each row as it was loaded. GravaSeleciona works inside one
' transaction and replaces each data-control row with a delete on its key fields followed by an
' insert. Both of those statements use NumeroSQL to build numeric literals. funParametrosConsulta
' picks the connect string by platform, and ImprimeNomeCargo prints a job-title break line.
Imports VBRUN = VBLibrary.VBRUN
Imports SUControls
Imports VBLibrary
Imports SULibrary

Partial Public Class clrTORSATECCadastramentoDiaria
      Inherits SULibrary.SUControlador


   ' Declaração de Objetos
   '**********************

   ' Declaração de Variáveis
   '************************

   ' Declaração de "snapshot"
   '*************************


   Private Sub FuncionarioEspecifico()
      ' Verifica se funcionário foi demitido
      If modComum.BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "dtRescisao") <> "" Then
      End If

      ' Fields 1 to 21 sit in the first dimension and there is one record per column. Column 0
      ' stays empty, so after n records the upper bound of dimension 2 is n, and that bound is
      ' used as the grid row count.
      ReDim LocMovimento(21, 0)
      Dim SaveArrayNumeros(0) As Object
      Dim SaveArrayCargos(0) As Object
      Dim SaveArraySalario(0) As Object

      ' ArrayAnterior is sized the same way so that column k of both arrays always describes the
      ' same record.
      ReDim ArrayAnterior(21, 0)

      ' Lê dados na agenda e monta "grid"
      glbSQL = "Select * from TORSATECMovimentoDiaria where cdMatricula = " & LoccdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)
      ' Ordering by payment date and then sequence fixes the grid order, so the last positioned
      ' row holds the latest movement.
      glbSQL = glbSQL & " order by DtPagamento, SqMovimento"

      Dim SnapShot As VBLibrary.DAORecordset

      ' When the recordset cannot be opened, no records are read, and the grid is only sized
      ' through IncluiNovaLinha and the current upper bound.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supConstConnReadOnlyOptimistic, glbPlataforma, SnapShot) Then
         Call IncluiNovaLinha()
         trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 2)
         If VB6ArrayMethods.UBound6(LocMovimento, 2) > 0 Then
            Call supTGPosicionaUltimaLinha(trgMovimento)
         End If

      Else
         If Not SnapShot.EOF Then
            While Not SnapShot.EOF
               ' ReDim Preserve may only grow the last dimension, which is why records are
               ' columns. The new column is then the current upper bound that every assignment
               ' below indexes.
               ReDim Preserve LocMovimento(21, VB6ArrayMethods.UBound6(LocMovimento, 2) + 1)
               ReDim Preserve ArrayAnterior(21, VB6ArrayMethods.UBound6(ArrayAnterior, 2) + 1)
               LocMovimento(1, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("cdMatricula").Value
               LocMovimento(2, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("Sqcontrato").Value
               ' The registration and contract controls are rewritten from every record. The query
               ' already filters on both, so they keep the same values, now passed through CInt
               ' and CStr.
               LoccdMatricula = CInt(SnapShot("cdMatricula").Value)
               mskSqContrato.Text = CStr(SnapShot("Sqcontrato").Value)
               locNomePessoa = ProcuraPessoa(LoccdMatricula)
               LocMovimento(3, VB6ArrayMethods.UBound6(LocMovimento, 2)) = locNomePessoa

               ' Dates are kept as dd/mm/yyyy display text. Field 10 holds the municipality name,
               ' looked up from the country, state and municipality codes.
               LocMovimento(4, VB6ArrayMethods.UBound6(LocMovimento, 2)) = VB6Methods.Format6(SnapShot("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
               LocMovimento(5, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("sqMovimento").Value
               LocMovimento(6, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("DsMotivo").Value
               LocMovimento(7, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("cdPais").Value
               LocMovimento(8, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("cdUF").Value
               LocMovimento(9, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("cdMunicipio").Value
               LocMovimento(10, VB6ArrayMethods.UBound6(LocMovimento, 2)) = LeituraMunicipio(SnapShot("cdPais").Value, SnapShot("cdUF").Value, SnapShot("cdMunicipio").Value)

               LocMovimento(11, VB6ArrayMethods.UBound6(LocMovimento, 2)) = VB6Methods.Format6(SnapShot("DtInicioDiaria").Value, "dd/mm/yyyy", 0, 0)
               LocMovimento(12, VB6ArrayMethods.UBound6(LocMovimento, 2)) = VB6Methods.Format6(SnapShot("dtFimDiaria").Value, "dd/mm/yyyy", 0, 0)
               LocMovimento(13, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("nrDocumentoLegal").Value
               LocMovimento(14, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("dtAnoDocumentoLegal").Value
               LocMovimento(19, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("NrDocumentoAto").Value

               LocMovimento(18, VB6ArrayMethods.UBound6(LocMovimento, 2)) = VB6Methods.Format6(SnapShot("DtAto").Value, "dd/mm/yyyy", 0, 0)
               LocMovimento(16, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("NrDias").Value
               LocMovimento(17, VB6ArrayMethods.UBound6(LocMovimento, 2)) = VB6Methods.Format6(SnapShot("vlMovimento").Value, "###,##0.00", 0, 0)
               ' Rows read from the table always start with field 15 set to "Não". Fields 16 to 19
               ' are filled out of order, so their meaning comes from the index and not from
               ' position.
               LocMovimento(15, VB6ArrayMethods.UBound6(LocMovimento, 2)) = "Não"

               LocMovimento(20, VB6ArrayMethods.UBound6(LocMovimento, 2)) = SnapShot("cdlocal").Value
               ' Field 20 keeps the local code and field 21 its description read from the Local
               ' table.
               LocMovimento(21, VB6ArrayMethods.UBound6(LocMovimento, 2)) = BuscaDescricao("Local", SnapShot("cdlocal").Value, "cdLocal", "dsLocal", "")

               ' Each of the 21 fields is copied into the same column of ArrayAnterior, so both
               ' arrays keep equal width and matching columns.
               ArrayAnterior(1, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(1, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(2, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(2, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(3, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(3, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(4, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(4, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(5, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(5, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(6, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(6, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(7, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(7, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(8, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(8, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(9, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(9, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(10, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(10, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(11, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(11, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(12, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(12, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(13, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(13, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(14, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(14, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(15, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(15, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(16, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(16, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(17, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(17, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(18, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(18, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(19, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(19, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(20, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(20, VB6ArrayMethods.UBound6(LocMovimento, 2))
               ArrayAnterior(21, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = LocMovimento(21, VB6ArrayMethods.UBound6(LocMovimento, 2))
               SnapShot.MoveNext()
            End While
         End If

         ' IncluiNovaLinha runs before the upper bound is read, so any column it adds is counted
         ' in Rows. Positioning on the last line is skipped when the bound is 0.
         Call IncluiNovaLinha()
         trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 2)
         If VB6ArrayMethods.UBound6(LocMovimento, 2) > 0 Then
            Call supTGPosicionaUltimaLinha(trgMovimento)
         End If
         ' DoEvents lets pending screen messages run before the recordset is closed.
         VB6Methods.DoEvents6()

         SnapShot.Close()
         ' The Grava button follows supPermiteGravacao for this form, and only on the path where
         ' the query succeeded.
         sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

      End If
   End Sub

   ''' <summary>
   ''' Platform 1 uses an empty connect string. Any other platform copies the Connect property of
   ''' glbDataBaseWorkODBC.
   ''' </summary>
   Private Sub funParametrosConsulta()

      If glbPlataforma = 1 Then
         glbConnect = ""
      Else
         glbConnect = glbDataBaseWorkODBC.Connect
      End If

   End Sub
   ''' <summary>
   ''' Rows come from snpDataControl, not from LocMovimento. An empty data control or a refused
   ''' authorization exits before supBeginTrans, so nothing is written.
   ''' </summary>
   Private Sub GravaSeleciona()
      ' Grava tudo na agenda
      '*********************


      VB6Methods.DoEvents6()
      If snpDataControl.RecordCount = 0 Then
         Exit Sub
      End If

      ' Registration, log and first-time state are reset before each save.
      LocmatriculaAnt = 0
      LocLog = ""
      PrimeiraVez = True

      ' VERIFICA AUTORIZACAO PARA GRAVACAO
      '***********************************

      If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
         Exit Sub
      End If

      ' GRAVA MOVIMENTO NA AGENDA
      '**************************

      supBeginTrans()

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      ' MoveFirst makes the loop cover every row, wherever the cursor was left.
      snpDataControl.MoveFirst()

      While snpDataControl.EOF = False
         ' Each row is saved as a delete followed by an insert. A stored movement with the same
         ' key is replaced rather than duplicated, and a row with no match is simply inserted.
         glbSQL = "DELETE FROM TORSATECMovimentoDiaria"
         glbSQL = glbSQL & " WHERE (cdMatricula = " & NumeroSQL(snpDataControl("cdMatricula").Value)
         glbSQL = glbSQL & " AND sqContrato = " & NumeroSQL(snpDataControl("Sqcontrato").Value) & ")"
         ' Date literals are written as #mm/dd/yyyy#, month first, unlike the dd/mm/yyyy text
         ' shown in the grid.
         glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpDataControl("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
         ' A blank sqMovimento is matched as sequence 1 in the delete filter.
         glbSQL = glbSQL & " AND SqMovimento = " & If(Trim(snpDataControl("sqMovimento").Value) = "", "1", NumeroSQL(snpDataControl("sqMovimento").Value))
         glbSQL = glbSQL & " AND cdMunicipio = " & NumeroSQL(snpDataControl("cdMunicipio").Value)

         ' Start and end dates narrow the filter only when they hold a valid date. Otherwise rows
         ' match whatever dates are stored.
         If VB6Methods.IsDate6(snpDataControl("DtInicioDiaria").Value) Then
            glbSQL = glbSQL & " AND DtInicioDiaria = #" & VB6Methods.Format6(snpDataControl("DtInicioDiaria").Value, "mm/dd/yyyy", 0, 0) & "#"
         End If

         If VB6Methods.IsDate6(snpDataControl("dtFimDiaria").Value) Then
            glbSQL = glbSQL & " AND DtFimDiaria = #" & VB6Methods.Format6(snpDataControl("dtFimDiaria").Value, "mm/dd/yyyy", 0, 0) & "#"
         End If

         ' The statement runs with supConstConnOptimisticInsert and opens no recordset. A False
         ' result jumps to ERRO.
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supConstConnOptimisticInsert, glbPlataforma) Then
            GoTo ERRO
         End If

         ' The 17 column names must stay in the same order as the 17 values appended below, or
         ' fields land in the wrong columns.
         glbSQL = "INSERT INTO TORSATECMovimentoDiaria ("
         glbSQL = glbSQL & "CdMatricula, "
         glbSQL = glbSQL & "SqContrato, "
         glbSQL = glbSQL & "DtPagamento, "
         glbSQL = glbSQL & "SqMovimento, "
         glbSQL = glbSQL & "DsMotivo, "
         glbSQL = glbSQL & "vlMovimento, "
         glbSQL = glbSQL & "CdPais, "
         glbSQL = glbSQL & "CdUF, "
         glbSQL = glbSQL & "CdMunicipio, "
         glbSQL = glbSQL & "DtAnoDocumentoLegal, "
         glbSQL = glbSQL & "NrDocumentoLegal, "
         glbSQL = glbSQL & "NrDocumentoAto, "
         glbSQL = glbSQL & "DtAto, "
         glbSQL = glbSQL & "DtInicioDiaria, "
         glbSQL = glbSQL & "NrDias, "
         glbSQL = glbSQL & "DtFimDiaria,  "
         glbSQL = glbSQL & "cdLocal) "

         glbSQL = glbSQL & "VALUES ("
         ' The registration is converted with CInt and the contract with CShort, so non-numeric or
         ' out-of-range text raises a conversion error here.
         glbSQL = glbSQL & CInt(snpDataControl("cdMatricula").Value)
         glbSQL = glbSQL & ", " & CShort(snpDataControl("Sqcontrato").Value)
         glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpDataControl("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
         glbSQL = glbSQL & ", " & NumeroSQL(snpDataControl("sqMovimento").Value)
         ' DsMotivo is trimmed, passed through supDuplicaAspas and wrapped in Chr(34) double
         ' quotes as a string literal.
         glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(snpDataControl("DsMotivo").Value)) & Chr(34)
         ' vlMovimento arrives as ###,##0.00 text and goes through
         ' supConverteNumeroFormatoAmericano before being placed in the SQL.
         glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpDataControl("vlMovimento").Value)
         glbSQL = glbSQL & ", " & NumeroSQL(snpDataControl("cdPais").Value)
         glbSQL = glbSQL & ", " & NumeroSQL(snpDataControl("cdUF").Value)
         glbSQL = glbSQL & ", " & NumeroSQL(snpDataControl("cdMunicipio").Value)

         ' Without locUtilizaAtoLegal, the legal document year and number are written as 0 and the
         ' act number takes NrDocumentoAto. With it, the legal fields take the row values and the
         ' act number becomes a single space.
         If Not locUtilizaAtoLegal Then
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpDataControl("NrDocumentoAto").Value) & Chr(34)
         Else
            ' A year whose Val is 0, including blank text, is written as the literal 0.
            glbSQL = glbSQL & ", " & If(Val(snpDataControl("dtAnoDocumentoLegal").Value) = 0, "0", NumeroSQL(snpDataControl("dtAnoDocumentoLegal").Value))
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpDataControl("nrDocumentoLegal").Value) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34)
         End If

         ' DtAto, DtInicioDiaria and dtFimDiaria are written as Null when they do not hold a valid
         ' date.
         glbSQL = glbSQL & ", " & If(VB6Methods.IsDate6(snpDataControl("DtAto").Value), "#" + VB6Methods.Format6(snpDataControl("DtAto").Value, "mm/dd/yyyy", 0, 0) & "#", "Null")
         glbSQL = glbSQL & ", " & If(VB6Methods.IsDate6(snpDataControl("DtInicioDiaria").Value), "#" + VB6Methods.Format6(snpDataControl("DtInicioDiaria").Value, "mm/dd/yyyy", 0, 0) & "#", "Null")
         glbSQL = glbSQL & ", " & NumeroSQL(snpDataControl("NrDias").Value)

         glbSQL = glbSQL & ", " & If(VB6Methods.IsDate6(snpDataControl("dtFimDiaria").Value), "#" + VB6Methods.Format6(snpDataControl("dtFimDiaria").Value, "mm/dd/yyyy", 0, 0) & "#", "Null")
         glbSQL = glbSQL & ", " & NumeroSQL(snpDataControl("cdlocal").Value)
         glbSQL = glbSQL & ")"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supConstConnOptimisticInsert, glbPlataforma) Then
            GoTo ERRO
         End If

         snpDataControl.MoveNext()
      End While

      ' The commit runs only after every row has been deleted and reinserted.
      supCommitTrans()

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      ' Limpa_form runs only after a successful commit.
      Call Limpa_form()

      Exit Sub

ERRO:

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      ' A result of 1 from supVerificaErro retries with Resume. A result of 2 clears the form and
      ' exits. Any other value falls through to End Sub.
      Select Case supVerificaErro(Err())
         Case 1

            Resume

         Case 2

            ' Limpa Form 
            '***********
            Call supLimpaForm(Me.Form)

            Exit Sub

      End Select


   End Sub


   ''' <summary>
   ''' Val reads the leading numeric part, Str always uses a period as the decimal separator and
   ''' adds a leading space for non-negative numbers, and Trim removes that space. So "12abc"
   ''' becomes "12", blank becomes "0", and "1,5" becomes "1".
   ''' </summary>
   Private Function NumeroSQL(parValor As Object) As String
      ' Converte o valor para número e o devolve como literal numérico
      Return Trim(Str(Val(parValor)))
   End Function


   ''' <summary>
   ''' The break line is "code - description", for example 12 and Analista give "12 - Analista".
   ''' glbSQL is reused here only as a text buffer.
   ''' </summary>
   Private Sub ImprimeNomeCargo(parcdCargo As Short, parDsCargo As String)
      ' Imprime quebra de cargo (cargo exercido)
      '******************************************

      glbSQL = CStr(parcdCargo) & " - " & parDsCargo
      ' The line is printed with the "<N>" tag and followed by an empty line.
      supImprimeLinha(glbSQL, "<N>")

      Dim LocPrimeiraLinha As String = ""
      supImprimeLinha(LocPrimeiraLinha, "")

      ' locQuebrouCargo is cleared once the break has been printed.
      locQuebrouCargo = False

   End Sub


End Class
