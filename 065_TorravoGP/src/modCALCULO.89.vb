' Switches on one average (média) type for the current payroll calculation and preloads the data
' its average will use. HabilitaMedia reads the type's configuration from TipoMedia, or from the
' month-and-year rows of the _Historico tables when locUtilizaTabelasRetroativas is set. It then
' marks the type's result verba for processing and records the averaging period in
' arrayDataTipoMedia. For each incidence verba it may preload the latest value from snpFichaMedia,
' and may derive a worked-time window from FichaFinanceira. All state passes through module
' globals such as glbSQL, glbSnapShot, arrayVerbaFicha and sncFuncionario, which are read as
' already loaded.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GP.VariaveisGlobais
Imports SULibrary
Imports SULibrary.modSULIB
Imports GP.DAO.DB
Imports GARMETIX.GP.AcessoDados
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports GP.Componentes
Imports GP.DAO
Imports GP.Extensoes
Imports GP.Calculo.Enumeradores
Imports GP.Calculo


Partial Module modCALCULO

   ''' <summary>
   ''' A type whose arrayDataTipoMedia entry already holds a valid dtInicio is left untouched, so
   ''' repeated calls for the same PTipoMedia only take effect once.
   ''' </summary>
   Sub HabilitaMedia(ByVal PTipoMedia As Short, ByVal PDataInicio As String, ByVal PDataFim As String, Optional ByVal PDiasMes As Short = 0, Optional ByVal PAvos As Double = 0)
      Dim snpTipoMedia As DAORecordset
      Dim snpTipoMediaIncidencia As DAORecordset

      'Localiza qual a verba que guarda o resultado de Media
      If locUtilizaTabelasRetroativas Then
         glbSQL = "SELECT * FROM TipoMedia_Historico "
         glbSQL &= " WHERE cdTipoMedia = " & PTipoMedia
         glbSQL &= "   and nrMes =" & Month(CDate(glcDataCalculo))
         glbSQL &= "   and nrAno =" & Year(CDate(glcDataCalculo))
      Else
         glbSQL = "SELECT * FROM TipoMedia "
         glbSQL &= " WHERE cdTipoMedia = " & PTipoMedia
      End If

      ' Applying Not to the result and comparing with zero means the block runs only when
      ' supCreateRecordset returns True (-1); any other result skips the whole routine.
      If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSSnapshot, glbPlataforma,
                            snpTipoMedia)) = 0 Then
         'Verifica se a tipo de media existe no banco de informações
         If snpTipoMedia.EOF = False Then
            'Verifica se a verba ja tem conteúdo no ficha Financeira. Se existir, não considera a media deste tipo
            If IsDate6(arrayDataTipoMedia(PTipoMedia).dtInicio) Then
            Else
               'Media ainda não utilizada. Prepara as variáveis necessárias
               arrayVerbaFicha(arrayVerbaApontador(snpTipoMedia("cdVerbaMedia").Value).Apontador).inGravaFicha.Value = "S"
               ' arrayVerbaApontador maps a verba code to its slot in arrayVerbaFicha; the result
               ' verba cdVerbaMedia is set to be written to the ficha and enabled for movement and
               ' processing.
               arrayVerbaFicha(arrayVerbaApontador(snpTipoMedia("cdVerbaMedia").Value).Apontador).InHabilitadoMovto.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador(snpTipoMedia("cdVerbaMedia").Value).Apontador).inHabilitadoProcesso.Value = "S"

               ' Storing dtInicio is what the IsDate6 check above tests, so this marks the type as
               ' used.
               arrayDataTipoMedia(PTipoMedia).dtInicio = PDataInicio
               arrayDataTipoMedia(PTipoMedia).dtFim = PDataFim
               If Not VB6VariantMethods.IsMissing6(PDiasMes) Then
                  arrayDataTipoMedia(PTipoMedia).nrDiasMes = PDiasMes
               End If
               If Not VB6VariantMethods.IsMissing6(PAvos) Then
                  ' Zero or negative avos leave nrAvosProp at whatever it already held.
                  If PAvos > 0 Then
                     arrayDataTipoMedia(PTipoMedia).nrAvosProp = PAvos
                  End If
               End If

               'Localiza valores obtidos no Histórico da Média citada
               If locUtilizaTabelasRetroativas Then
                  ' The incidence query makes the same current-or-historic choice as the
                  ' configuration query, so both read the same period.
                  glbSQL = "SELECT cdVerba, inCorrecao, inRefBaseMedia, inMesesTrabSemAfast,nrMesesPeriodo FROM TipoMediaIncidencia_Historico "
                  glbSQL &= " WHERE cdTipoMedia = " & PTipoMedia
                  glbSQL &= "   and nrMes =" & Month(CDate(glcDataCalculo))
                  glbSQL &= "   and nrAno =" & Year(CDate(glcDataCalculo))
               Else
                  glbSQL = "SELECT cdVerba, inCorrecao, inRefBaseMedia, inMesesTrabSemAfast,nrMesesPeriodo FROM TipoMediaIncidencia "
                  glbSQL &= " WHERE cdTipoMedia = " & PTipoMedia
               End If
               If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSSnapshot,
                                         glbPlataforma, snpTipoMediaIncidencia)) = 0 Then
                  'Verifica se a tipo de media existe no banco de informações
                  Do While snpTipoMediaIncidencia.EOF = False

                     'Localiza se a verba é referencia para correção ou calculada
                     If snpTipoMediaIncidencia("inCorrecao").Value = "U" Or
                        snpTipoMediaIncidencia("inCorrecao").Value = "V" Then
                        ' Only U or V incidence verbas whose inMovtoVarNormal is still "N" get
                        ' their latest value preloaded.
                        If arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).inMovtoVarNormal.Value =
                           "N" Then
                           'Obtem o ultimo valor de cálculo mensal do tipo da media
                           glbSQL = " dtCompetencia "
                           ' Jet filter syntax: dates as mm/dd/yyyy inside # delimiters, rows with
                           ' tpCalculo 9 and sqHabilitacao 1 for this verba and a positive amount,
                           ' newest competence first.
                           glbSQL &= "      Between #" & Format6(PDataInicio, "mm/dd/yyyy") & "#"
                           glbSQL &= "          and #" & Format6(PDataFim, "mm/dd/yyyy") & "#"
                           glbSQL &= " and tpCalculo = 9 and sqHabilitacao = 1"
                           glbSQL &= " and cdVerba = " & snpTipoMediaIncidencia("cdVerba").Value
                           glbSQL &= " and (vlMensal > 0 or vlMedia > 0)"
                           glbSQL &= " order by dtCompetencia Desc"
                           ' The filter is applied to snpFichaMedia and a new snapshot is opened
                           ' into glbSnapShot, the same global the FichaFinanceira lookup below
                           ' reads.
                           snpFichaMedia.Filter = glbSQL
                           glbSnapShot = snpFichaMedia.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                           If glbSnapShot.EOF = False Then
                              ' MoveLast then MoveFirst leaves the cursor on the first row of the
                              ' descending order, the most recent competence in the period.
                              glbSnapShot.MoveLast(0)
                              glbSnapShot.MoveFirst()

                              ' vlAuxiliar wins unless it is zero: vlAuxiliar 0 with vlComplemento
                              ' 350 gives vlIntegral 350, while vlAuxiliar 420 gives 420.
                              If glbSnapShot("vlAuxiliar").Value = 0 Then
                                 arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).
                                   vlIntegral = Val(glbSnapShot("vlComplemento").Value)
                              Else
                                 arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).
                                   vlIntegral = glbSnapShot("vlAuxiliar").Value
                              End If
                              ' Afterwards vlMensal is 0 and vlAuxiliar equals vlIntegral.
                              arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).
                                vlMensal = 0
                              arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).
                                vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).
                                                             Apontador).vlIntegral
                              ' A verba with cdFaixaTempo zero or below that is not a
                              ' fixed-movement process moves from "N" to "M", which also keeps it
                              ' out of this branch on later calls.
                              If arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).
                                 cdFaixaTempo <= 0 Then
                                 If arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).
                                                    Apontador).inTpProcessoMvtoFixo.Value = "S" Then
                                 Else
                                    arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).
                                      inMovtoVarNormal.Value = "M"
                                 End If
                              End If
                              arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).
                                InHabilitadoMovto.Value = "S"
                              arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).
                                inHabilitadoProcesso.Value = "S"
                              ' The incidence verba is enabled, but inGravaFicha "N" keeps it from
                              ' being written to the ficha, unlike the result verba.
                              arrayVerbaFicha(arrayVerbaApontador(snpTipoMediaIncidencia("cdVerba").Value).Apontador).
                                inGravaFicha.Value = "N"

                           End If

                           ' Closed whether or not a row was found.
                           glbSnapShot.Close()

                        End If
                     End If

                     'Localiza se a media considera como tempo trabalhado, no lugar do afastamento, o valor pago antes dele
                     If snpTipoMediaIncidencia("inMesesTrabSemAfast").Value Then
                        'Retroage buscar a ultima competencia com valor para a rubica para carregar como data Fim base para media
                        If (PTipoMedia <> 1) And (PTipoMedia <> 2) Then

                           glbSQL = "Select dtCompetencia From FichaFinanceira"
                           glbSQL &= " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                           glbSQL &= " and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                           ' The cutoff is day 01 of PDataInicio's month, reformatted as
                           ' mm/dd/yyyy, so only competences from earlier months qualify.
                           glbSQL &= " and dtCompetencia < #" & Format6("01/" & Format6(PDataInicio, "mm/yyyy"), "mm/dd/yyyy") & "#"
                           glbSQL &= " and tpCalculo = 9 and sqHabilitacao = 1"
                           glbSQL &= " and cdVerba = " & snpTipoMediaIncidencia("cdVerba").Value
                           glbSQL &= " and vlMensal > 0"
                           glbSQL &= " order by dtCompetencia Desc"
                           ' No recordset argument is passed, and the rows are then read through
                           ' glbSnapShot; on failure the routine returns without handling the
                           ' remaining incidence rows.
                           If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSSnapshot,
                                                 glbPlataforma)) = 0 Then

                              If glbSnapShot.EOF = False Then
                                 ' The newest earlier competence with pay becomes dtFimTrab, the
                                 ' end of the worked-time window.
                                 arrayDataTipoMedia(PTipoMedia).dtFimTrab = glbSnapShot("DtCompetencia").Value
                              End If

                              'Carrega data de inicio. Loca esta data obedecendo ao prazo de cada media Media = nrMesesPeriodo
                              Dim X As Short = 0

                              ' X counts the rows read, and each of the first nrMesesPeriodo rows
                              ' overwrites dtInicioTrab. With 12 months and 15 rows it ends on the
                              ' 12th newest; with fewer rows, on the oldest; with 0, it is never
                              ' set.
                              Do While glbSnapShot.EOF = False
                                 X = X + 1
                                 If X > snpTipoMediaIncidencia("NrMesesPeriodo").Value Then
                                    Exit Do
                                 Else
                                    arrayDataTipoMedia(PTipoMedia).dtInicioTrab = glbSnapShot("DtCompetencia").Value
                                    glbSnapShot.MoveNext()
                                 End If
                              Loop
                              glbSnapShot.Close()
                           Else
                              Exit Sub
                           End If
                        End If
                     End If

                     snpTipoMediaIncidencia.MoveNext()

                  Loop
                  snpTipoMediaIncidencia.Close()
               Else
                  Exit Sub
               End If


            End If
         End If
         ' Reached also when the type is missing or already used.
         snpTipoMedia.Close()
      End If
   End Sub
End Module
