' Keeps the working state of a GPS emission controller built on SUControlador and the helpers that
' feed it. A temporary GPSAnalitica table is rebuilt on demand to hold per-employee bases and
' insured amounts, and it can be dropped again afterwards. Header fields such as the branch name,
' inscription number, phone and address are loaded from the Filial and Empresa tables. A stack of
' per-level totals follows the current row of snpControleQuebra, printing each level's totals and
' adding them to its parent as levels close. Every database call goes through supCreateRecordset
' using the shared glbSQL string, so each step overwrites the statement left by the previous one.
Imports SULibrary

Partial Public Class clrEmissaoGps
   Inherits SULibrary.SUControlador

   ''' <summary>
   ''' Recordset whose current row supplies the cdLotacao that Analisar_Quebra_De_Nivel compares to
   ''' detect a change within the same level.
   ''' </summary>
   Private snpControleQuebra As VBLibrary.DAORecordset
   ''' <summary>
   ''' Stack of running totals, one slot per open level; a slot's ValAtu and reglidos are added into
   ''' the slot below it when that level closes.
   ''' </summary>
   Private locTabNiveis() As GlbTotais
   ''' <summary>
   ''' Index of the top open slot in locTabNiveis, moved up or down by Analisar_Quebra_De_Nivel.
   ''' </summary>
   Private locIndNivel As Short
   Private gpsPendentesSalva() As Object
   Private locSaltarDePagina As Short
   Private locQuebrouCargo As Short
   Private locFilial As Short
   Private locFilial1 As Short
   Private locImprimeTotal As Short
   Private locImprimeCabecalho As Short
   Private snpEmpresa As VBLibrary.DAORecordset
   Private SnpFPASEmpresa As VBLibrary.DAORecordset
   Private snpFPASTomador As VBLibrary.DAORecordset
   Private SnpInstalGPS As VBLibrary.DAORecordset
   Private snpRelatorio As VBLibrary.DAORecordset
   Private snpgpsPendente As VBLibrary.DAORecordset
   Private locDtCompetencia As Object
   Private locData As Object
   ''' <summary>
   ''' Address, district, postcode, state, city, area code and phone are filled by BuscaDadosEmpresa
   ''' and keep their previous values when a lookup returns no row.
   ''' </summary>
   Private LocEndereco As String
   Private LocBairro As String
   Private LocCep As String
   Private locUF As String
   Private LocCidade As String
   Private LocDDD As String
   Private LocFone As String
   Private locNmEmpresa As String
   Private locInscricaoTom As String
   ''' <summary>
   ''' Inscription number formatted according to locTpInscricao; see BuscaDadosEmpresa for how each
   ''' type is built.
   ''' </summary>
   Private locInscricao As String
   Private locMascara As String
   Private locTpInscricaoTom As Short
   Private LocNrVias As Short
   Private locTpInscricao As Short
   Private locNivelCabecalho As Short
   Private locTpCalculo As Short
   Private LocTamanhoMascara As Short
   Private snpAutonomo As VBLibrary.DAORecordset
   Private locVlINSSPendente As Decimal
   Private locVlINSSAcumulado As Decimal
   Private locVlINSSMes As Decimal
   Private locVlINSSEmpresaAcumulado As Decimal
   Private locVlINSSEmpresaMes As Decimal
   Private locVlINSSRATAcumulado As Decimal
   Private locVlINSSRATMes As Decimal
   Private locVlEntidadesPendente As Decimal
   Private locVlEntidadesAcumulado As Decimal
   Private locVlEntidadesMes As Decimal
   Private locVljurosMultaPendente As Decimal
   Private locVljurosMultaAcumulado As Decimal
   Private locVljurosMultaMes As Decimal
   Private locVlTotalPendente As Decimal
   Private locVlTotalAcumulado As Decimal
   Private locVlTotalMes As Decimal
   Private locVlParcelaDecimo As Decimal
   Private locVlTotalParcelaDecimo As Decimal
   Private locVlTotalParcelaDecimo_1400 As Decimal
   Private locIndice As Short
   Private locQtdPendente As Short
   Private locSeqAnt As Short
   Private locContador As Short
   Private locprivez As Short
   Private LocX As Short
   Private locTotalFuncionarios() As Short
   Private LoccdPagtoTom As Short
   Private locCdEntidadeQuebra As Short
   Private LocNrDiasAfastamento As Short
   Private locCdAfastamentoMaternidade As Short
   Private LocDtFim As Object
   Private LocDtInicio As Object
   Private locMatriculaAnt As Double
   Private locBaseEmpregados() As Double
   Private locBaseAutonomos() As Double
   Private locProcessandoPendente As Object
   Private locAbriuRelatorio As Object
   Private LocNaoTransita13Folha As Object
   Private LocdtPagamento13 As Object
   Private locTotalGeral() As Double
   Private locGPSFolha() As guiaGPS

   ''' <summary>
   ''' Returns -1 when the table is created and 0 otherwise. Any runtime error, including one raised
   ''' by the initial drop, jumps straight to TrataErro.
   ''' </summary>
   Private Function CriaTabelaTemp() As Short

      On Error GoTo TrataErro

      CriaTabelaTemp = -1

      ' The drop's outcome is ignored, so a missing table does not stop creation unless it raises
      ' a runtime error.
      SULibrary.modSULIB.glbSQL = "Drop Table GPSAnalitica"

      If Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.scRSTypeDynamic, glbPlataforma) Then

      End If

      SULibrary.modSULIB.glbSQL = "CREATE TABLE GPSAnalitica ("
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdFilial SMALLINT,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdLotacao VARCHAR(50),"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdMatricula INT,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "sqContrato SMALLINT,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "nmFuncionario VARCHAR(50),"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "dtAdmissao DATETIME,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdAgenteNocivo SMALLINT,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdCategoriaTrabalhador SMALLINT,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "tpCategoriaTrabalhador SMALLINT,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdEntidade SMALLINT,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "vlBase FLOAT,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "vlBase13 FLOAT,"
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "vlSegurado FLOAT)"

      ' Not on the Boolean result is compared to 0, so this branch runs only when creation
      ' succeeded; the function then exits keeping the -1 set above.
      If (Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.scRSTypeDynamic, glbPlataforma)) = 0 Then
         ' On platform 1 the TableDefs collection is refreshed so the new table becomes visible
         ' through glbDataBase.
         If glbPlataforma = 1 Then
            glbDataBase.TableDefs.Refresh()
         End If
         Exit Function
      End If

TrataErro:
      ' Reached both by a raised error and by a failed create with no error, where Err.Number is
      ' 0; only error 3010 leaves the result at -1.
      If Err.Number <> 3010 Then
         CriaTabelaTemp = 0
      End If

   End Function

   ''' <summary>
   ''' Drops GPSAnalitica through the work database connection and ignores the result; it has no
   ''' error handler.
   ''' </summary>
   Private Sub ExcluiTabelaTemp()

      SULibrary.modSULIB.glbSQL = "Drop Table GPSAnalitica"

      If Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.scRSTypeDynamic, glbPlataforma) Then
      End If
   End Sub

   ''' <summary>
   ''' Three cases are handled: a deeper level opens a new slot; the same level with a new cdLotacao
   ''' closes and reopens the current slot; a shallower level closes every slot from the top down to
   ''' NivelLido.
   ''' </summary>
   Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

      Dim I As Short

      ' Going deeper pushes exactly one slot, whatever the gap between the levels.
      If locTabNiveis(locIndNivel).Nivel < NivelLido Then
         locIndNivel = locIndNivel + 1
         Inicializar_Array_De_Niveis(locIndNivel, 0)
      ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
         If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
            ' The closing slot's totals are added to its parent before printing and resetting, so
            ' the parent accumulates everything printed beneath it.
            locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
            locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
            Imprimir_Totais_Por_Nivel(locIndNivel)
            Inicializar_Array_De_Niveis(locIndNivel, 0)
         End If
      Else
         ' This loop uses NivelLido directly as an array index. Example: locIndNivel 3 and
         ' NivelLido 1 give I=3 (added to 2, printed, reset with -1), I=2 (added to 1, printed,
         ' reset with -1), then I=1 (added to 0, printed, reset with 0).
         For I = locIndNivel To NivelLido Step -1
            ' SMS 55_033 - ponteiro do locTabNiveis resultava em -1 quando na passagem EMPRESA
            If I > 0 Then
               locTabNiveis(I - 1).ValAtu = locTabNiveis(I - 1).ValAtu + locTabNiveis(I).ValAtu
               locTabNiveis(I - 1).reglidos = locTabNiveis(I - 1).reglidos + locTabNiveis(I).reglidos
            End If
            Imprimir_Totais_Por_Nivel(I)
            If I > NivelLido Then
               Inicializar_Array_De_Niveis(I, -1)
            Else
               Inicializar_Array_De_Niveis(I, 0)
            End If
         Next
         locIndNivel = If(I >= 0, I + 1, 0)
      End If

   End Sub

   ''' <summary>
   ''' Fills the header fields for the branch given by PFilial, converted with Val, so non-numeric
   ''' input becomes 0. If a query fails, the mouse pointer is reset and the fields keep their old
   ''' values.
   ''' </summary>
   Private Sub BuscaDadosEmpresa(
         ByVal PFilial As Object
      )
      ' Filial and Empresa are joined with no condition between them, and TOP 1 keeps a single row
      ' for the chosen branch.
      SULibrary.modSULIB.glbSQL = "SELECT TOP 1 Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, "
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + "Filial.CdPais, Filial.CdUF, Filial.CdMunicipio, Filial.CdLogradouro, Filial.NmFilial, Filial.NrFone, Empresa.TpInscricao "
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + "FROM Filial, Empresa WHERE Filial.CdFilial = " & Val(PFilial)

      Dim rdoConsulta As VBLibrary.DAORecordset
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.scRSTypeSnapshot, glbPlataforma, rdoConsulta) Then
         VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
         Exit Sub
      End If

      If Not rdoConsulta.EOF Then

         ' The formatted phone is placed in glbItemSelect, and the two following supRetiraRetorno
         ' calls are read into the area code and then the number, so their order must be kept.
         glbItemSelect = CStr(funEditaTelefoneFax(rdoConsulta("NrFone").Value))
         LocDDD = supRetiraRetorno
         LocFone = SULibrary.modSULIB.supRetiraRetorno

         glbItemSelect = ProcuraUF(rdoConsulta("cdPais").Value, rdoConsulta("cdUF").Value)
         locUF = supRetiraRetorno

         LocCidade = ProcuraMunicipio(rdoConsulta("cdPais").Value, rdoConsulta("cdUF").Value, rdoConsulta("cdMunicipio").Value)

         locNmEmpresa = rdoConsulta("NmFilial").Value

         locTpInscricao = rdoConsulta("tpInscricao").Value

         ' Type 1 joins the first 8 digits of the company number, padded to 14, with the branch
         ' number's first 6 characters padded to 6. For example, 123456780001 with branch 199
         ' gives 00123456000199. Types 2 and 3 pad the company number to 14 digits and type 4 pads
         ' it to 11; any other type leaves locInscricao unchanged.
         If rdoConsulta("tpInscricao").Value = 1 Then
            locInscricao = Mid(VBLibrary.VB6Methods.Format6(rdoConsulta("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VBLibrary.VB6Methods.Format6(Mid(rdoConsulta("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0)

         ElseIf rdoConsulta("tpInscricao").Value = 2 Then
            locInscricao = VBLibrary.VB6Methods.Format6(rdoConsulta("NrInscricaoEmpresa").Value, "00000000000000", 0, 0)
         ElseIf rdoConsulta("tpInscricao").Value = 3 Then
            locInscricao = VBLibrary.VB6Methods.Format6(rdoConsulta("NrInscricaoEmpresa").Value, "00000000000000", 0, 0)
         ElseIf rdoConsulta("tpInscricao").Value = 4 Then
            locInscricao = VBLibrary.VB6Methods.Format6(rdoConsulta("NrInscricaoEmpresa").Value, "00000000000", 0, 0)
         End If

         ' A positive cdLogradouro means the address is built from the structured street tables;
         ' otherwise the branch's free-text EnderecoFilial address is used.
         If rdoConsulta("cdLogradouro").Value > 0 Then

            glbSQL = " SELECT PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCep, Bairro.nmBairro, Filial.cdPais, "
            glbSQL = glbSQL & " Filial.cdUF, filial.cdFilial, Logradouro.naLogradouro, PosicaoLogradouro.CdTipoLogradouro, Filial.NrEndereco "
            glbSQL = glbSQL & " FROM Filial, PosicaoLogradouro, Bairro, Logradouro "
            glbSQL = glbSQL & " Where Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro "
            glbSQL = glbSQL & " AND Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL = glbSQL & " AND Filial.NrSegmento = PosicaoLogradouro.NrSegmento"
            glbSQL = glbSQL & " AND Filial.cdUF = PosicaoLogradouro.cdUF"
            glbSQL = glbSQL & " AND Filial.cdPais = PosicaoLogradouro.cdPais"
            glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
            glbSQL = glbSQL & " AND Filial.CdMunicipio = Bairro.cdMunicipio AND Filial.cdUF = Bairro.cdUF"
            glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
            glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
            glbSQL = glbSQL & " AND Filial.CdLogradouro = Logradouro.cdLogradouro AND Filial.cdUF = Logradouro.cdUF AND Filial.CdMunicipio = Logradouro.cdMunicipio AND Filial.cdPais = Logradouro.cdPais"
            glbSQL = glbSQL & " AND Filial.CdFilial = " & Val(PFilial)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.scRSTypeSnapshot, glbPlataforma, rdoConsulta) Then
               VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
               Exit Sub
            End If

            If Not rdoConsulta.EOF Then
               ' Street type, street name and door number are joined with single spaces; RTrim
               ' removes the padding from the first two.
               LocEndereco = RTrim(modGPLIB.ProcuraTpLogradouro(rdoConsulta("cdTipoLogradouro").Value)) & " " & RTrim(rdoConsulta("NaLogradouro").Value) & " " & rdoConsulta("NrEndereco").Value
               LocCep = rdoConsulta("cdCep").Value
               LocBairro = rdoConsulta("NmBairro").Value
            End If

         Else

            glbSQL = "SELECT EnderecoFilial.dsEndereco, EnderecoFilial.cdCep, "
            glbSQL = glbSQL & " Bairro.nmBairro, Filial.NrEndereco "
            glbSQL = glbSQL & " FROM Filial, EnderecoFilial, Bairro"
            glbSQL = glbSQL & " Where Filial.CdFilial = EnderecoFilial.CdFilial"
            glbSQL = glbSQL & " AND Filial.CdMunicipio = Bairro.cdMunicipio"
            glbSQL = glbSQL & " AND Filial.cdUF = Bairro.cdUF"
            glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
            glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
            glbSQL = glbSQL & " AND EnderecoFilial.cdBairro = Bairro.cdBairro"
            glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
            glbSQL = glbSQL & " AND Filial.CdFilial = " & Val(PFilial)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.scRSTypeSnapshot, glbPlataforma, rdoConsulta) Then
               VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
               Exit Sub
            End If

            If Not rdoConsulta.EOF Then
               LocEndereco = rdoConsulta("DsEndereco").Value & " " & rdoConsulta("NrEndereco").Value
               LocCep = rdoConsulta("cdCep").Value
               LocBairro = rdoConsulta("NmBairro").Value
            End If

         End If
      End If
      ' Closes whichever recordset rdoConsulta was last assigned by the queries above.
      rdoConsulta.Close()
   End Sub
End Class
