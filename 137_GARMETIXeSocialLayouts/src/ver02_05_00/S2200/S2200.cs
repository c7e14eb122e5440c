namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario {
        /// <comentario>
        /// 
        ///                         Ocorrência da Admissão:
        ///                         1 - Nomeação
        ///                         2 - Reintegração
        ///                         3 - Recondução
        ///                         4 - Aproveitamento
        ///                     
        /// </comentario>
        public int indProvim {
            get {
                return this._indProvim;
            }
            set {
                this._indProvim = value;
            }
        }
        public bool ShouldSerializeindProvim() {
            return !(this._indProvim == int.MinValue);
        }
        
        /// <comentario>
        /// 
        ///                         Tipo de Provimento:
        ///                         1 - Originário
        ///                         2 - Derivado
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d{1,2}")]
        public byte tpProv { get; set; }
        
        /// <comentario>
        /// 
        ///                         Data da nomeação do servidor para cargos públicos
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("dtNomeacao", DataType="date")]
        public System.DateTime dtNomeacao { get; set; }
        
        public bool ShouldSerializedtNomeacao() {
            return dtNomeacao != System.DateTime.MinValue;
        }
        
        /// <comentario>
        /// 
        ///                         Data da posse do servidor em cargo público
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("dtPosse", DataType="date")]
        public System.DateTime dtPosse { get; set; }
        
        public bool ShouldSerializedtPosse() {
            return dtPosse != System.DateTime.MinValue;
        }
        
        /// <comentario>
        /// 
        ///                         Data do exercício do servidor em cargo público
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("dtExercicio", DataType="date")]
        public System.DateTime dtExercicio { get; set; }
        
        public bool ShouldSerializedtExercicio() {
            return dtExercicio != System.DateTime.MinValue;
        }
        
        /// <comentario>
        /// 
        ///                         Tipo do Instituto de Previdência do Regime Próprio ao qual é
        ///                         vinculado o servidor. Preencher o código de acordo com a Tabela 18.
        ///                     
        /// </comentario>
        public int tpPlanRP {
            get {
                return this._tpPlanRP;
            }
            set {
                this._tpPlanRP = value;
            }
        }
        public bool ShouldSerializetpPlanRP() {
            return !(this._tpPlanRP == int.MinValue);
        }
        
        /// <comentario>
        /// 
        ///                         Informações Decisão Judicial                    
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("infoDecJud")]
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud infoDecJud { get; set; }
        
        public bool ShouldSerializeinfoDecJud() {
            return !string.IsNullOrWhiteSpace(this.infoDecJud.nrProcJud);
        }
        
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d")]
        private int _indProvim = int.MinValue;
        
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d")]
        private int _tpPlanRP = int.MinValue;
        
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario() {
            this.infoDecJud = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud();
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    /// <comentario>
    /// 
    ///                         Dados de sucessão de vínculo
    ///                     
    /// </comentario>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoSucessaoVinc : IeSocialEvtAdmissaoVinculoSucessaoVinc {
        /// <comentario>
        /// 
        ///                         Tipo de Inscrição do empregador Anterior:
        ///                         
        ///                             1 - CNPJ
        ///                             2 - CPF
        ///                                 Somente para cartórios
        ///                         
        /// </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d")]
        public byte tpInscAnt { get; set; }
        
        /// <comentario>
        /// 
        ///                         Observação:
        ///                         Caso seja CNPJ, preencher com o CNPJ do empregador anterior na
        ///                         sucessão do vínculo.
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d{8,14}")]
        [System.Xml.Serialization.XmlElementAttribute("cnpjEmpregAnt", IsNullable=false)]
        public string cnpjEmpregAnt { get; set; }
        
        /// <comentario>
        /// 
        ///                         Matrícula na empresa ou entidade sucedida com a qual o trabalhador
        ///                         tenha mantido vínculo ao longo da execução da atividade laboral.
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength=1)]
        [System.Xml.Serialization.XmlElementAttribute("matricAnt")]
        public string matricAnt { get; set; }
        
        public bool ShouldSerializematricAnt() {
            return !string.IsNullOrWhiteSpace(matricAnt);
        }
        
        [System.Xml.Serialization.XmlElementAttribute("dtTransf", DataType="date")]
        public System.DateTime dtTransf { get; set; }
        
        public bool ShouldSerializedtIniVinculo() {
            return dtTransf != System.DateTime.MinValue;
        }
        
        /// <comentario>
        /// 
        ///                         Campo de liberdade para o empregador registrar quaisquer
        ///                         informações relacionadas ao momento da transferência do trabalhador
        ///                         de um empregador para o outro. Utilizado apenas para campo de campo de livre
        ///                         utilização.
        ///                         
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(255, MinimumLength=3)]
        [System.Xml.Serialization.XmlElementAttribute("observacao")]
        public string observacao { get; set; }
        
        public bool ShouldSerializeobservacao() {
            return !string.IsNullOrWhiteSpace(this.observacao);
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    /// <comentario>
    /// 
    ///                         Dados a serem informadas da transferência de uma empresa
    ///                         doméstica para outra.
    ///                         Somente incluir esse elemento quando o evento “Admissão de
    ///                         trabalhador” tiver sido motivado por Transferência de Empresa
    ///                         Doméstica.
    ///                     
    /// </comentario>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoTransfDom : IeSocialEvtAdmissaoVinculoTransfDom {
        /// <comentario>
        /// 
        ///                         Indica o CPF do empregador doméstico anterior empregador
        ///                         doméstico.
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d{11}")]
        [System.Xml.Serialization.XmlElementAttribute()]
        public string cpfSubstituido { get; set; }
        
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength=1)]
        [System.Xml.Serialization.XmlElementAttribute()]
        public string matricAnt { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtTransf { get; set; }
        
        public bool ShouldSerializedtTransf() {
            return dtTransf != System.DateTime.MinValue;
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00", IsNullable=false)]
    public class S2200 : EventoBase, IeSocial, IEventoEsocial, IS2200 {
        public eSocialEvtAdmissao evtAdmissao { get; set; }
        
        public S2200() {
            this.evtAdmissao = new eSocialEvtAdmissao();
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class TDadosContrato : ITDadosContrato {
        /// <comentario>
        /// 
        ///                         Código do cargo (Ref. Tabela 06)
        ///                         Nota: Para os eSocial de domicílio de eventos periódicos,
        ///                         de admissão/preliminar/cadastramento inicial, caso não haja
        ///                         elemento <codCargo>, preencher 'N/A'.
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength=1)]
        [System.Xml.Serialization.XmlElementAttribute()]
        public string codCargo { get; set; }
        
        /// <comentario>
        /// 
        ///                         Código da função pública (Ref. Tabela 20)
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength=1)]
        [System.Xml.Serialization.XmlElementAttribute()]
        public string codFuncao { get; set; }
        
        /// <comentario>
        /// 
        ///                         Código da Categoria do Trabalhador (Ref. Tabela 01)
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute(DataType="integer")]
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d{3}")]
        public string codCateg { get; set; }
        
        /// <comentario>
        /// 
        ///                         Código da carreira pública (Ref. Tabela 23)
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\w{1,30}")]
        [System.Xml.Serialization.XmlElementAttribute("codCarreira")]
        public string codCarreira { get; set; }
        
        /// <comentario>
        /// 
        ///                         Data de ingresso do servidor público em cargo efetivo (YYYY-MM-DD).
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("dtIngrCarr", DataType="date")]
        public System.DateTime dtIngrCarr { get; set; }
        
        public bool ShouldSerializedtIngrCarr() {
            return dtIngrCarr != System.DateTime.MinValue;
        }
        
        [System.Xml.Serialization.XmlElementAttribute("remuneracao")]
        public GARMETIX.eSocial.Layouts.Comuns.TRemun remuneracao { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("duracao")]
        public TDadosContratoDuracao duracao { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("localTrabalho")]
        public TDadosContratoLocalTrabalho localTrabalho { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("horContratual")]
        public TDadosContratoHorContratual horContratual { get; set; }
        
        public bool ShouldSerializehorContratual() {
            return this.horContratual.qtdHrsSem != new decimal(-1, -1, -1, true, ((byte)(0)));
        }
        
        [System.Xml.Serialization.XmlElementAttribute("filiacaoSindical")]
        public System.Collections.Generic.List<TDadosContratoFiliacaoSindical> filiacaoSindical { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("alvaraJudicial")]
        public TDadosContratoAlvaraJudicial alvaraJudicial { get; set; }
        
        public bool ShouldSerializealvaraJudicial() {
            return !string.IsNullOrWhiteSpace(this.alvaraJudicial.nrProcJud);
        }
        
        [System.Xml.Serialization.XmlElementAttribute("observacoes")]
        public System.Collections.Generic.List<TDadosContratoObservacoes> observacoes { get; set; }
        
        public TDadosContrato() {
            this.observacoes = new System.Collections.Generic.List<TDadosContratoObservacoes>();
            this.alvaraJudicial = new TDadosContratoAlvaraJudicial();
            this.filiacaoSindical = new System.Collections.Generic.List<TDadosContratoFiliacaoSindical>();
            this.horContratual = new TDadosContratoHorContratual();
            this.localTrabalho = new TDadosContratoLocalTrabalho();
            this.duracao = new TDadosContratoDuracao();
            this.remuneracao = new GARMETIX.eSocial.Layouts.Comuns.TRemun();
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class TDadosContratoDuracao : ITDadosContratoDuracao {
        /// <comentario>
        /// 
        ///                         Tipo de Contrato:
        ///                         1 - Prazo indeterminado
        ///                         2 - Prazo determinado* (Neste caso o campo DtTerm é obrigatório)
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d")]
        public byte tpContr { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("dtTerm", DataType="date")]
        public System.DateTime dtTerm { get; set; }
        
        public bool ShouldSerializedtTerm() {
            return dtTerm != System.DateTime.MinValue;
        }
        
        /// <comentario>
        /// 
        ///                         Indica se no contrato de trabalho do empregado da empresa
        ///                         prestadora do serviço consta a cláusula de assecuração, que
        ///                         trata de propiciar ao trabalhador a percepção do mesmo
        ///                         salário e dos mesmos benefícios dos empregados da empresa
        ///                         tomadora, quando esta última despender, na execução do
        ///                         serviço, uma remuneração maior do que a despendida pela
        ///                         empresa prestadora, conforme Cláusula 2ª e parágrafos da
        ///                         Portaria 222 do Ministério do Trabalho e Emprego, de 26/05/08.
        ///                         Ref. esocial-531 da Nota Técnica 1-2016 do Gtes – Grupo de
        ///                         Trabalho eSocial. Domínio do campo: S (Cláusula presente) ou N
        ///                         (Cláusula ausente ou Inexistente).
        ///                         Preenchimento: Apenas para os trabalhadores sujeitos ao regime
        ///                         geral de previdência social (celetistas), desde que contratados por
        ///                         prazo determinado.
        ///                         Esse campo só será válido quando o campo TmpParc for = 1 ou 3
        ///                         ou 4, ou o campo codCateg for 106 ou 111.
        ///                         Critica: Se ClauAssec = 'N', o CPF informado no campo cpfTrab
        ///                         não deve estar presente no evento 2231 (Cessão/Exercício em
        ///                         outro órgão).
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("[N|S]")]
        [System.Xml.Serialization.XmlElementAttribute()]
        public string clauAssec { get; set; }
        
        /// <comentario>
        /// 
        ///                         Objetivo determinante da contratação por prazo determinado
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute()]
        public string objDet { get; set; }
        
        public bool ShouldSerializeobjDet() {
            return !string.IsNullOrWhiteSpace(this.objDet);
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class TDadosContratoHorContratual : ITDadosContratoHorContratual {
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d")]
        private byte _tpJornada;
        
        /// <comentario>
        /// 
        ///                         Preenchimento obrigatório para todos os trabalhadores, exceto
        ///                         os empregados de caráter não contínuo que não tenham jornada de
        ///                         trabalho fixa (tpContr=3).
        ///                         Carga horária Semanal do Trabalhador.
        ///                         Informar um numérico com até 2 dígitos inteiros e 1 dígito decimal. Zero
        ///                         seguido da parte decimal é opcional.
        ///                         Critica: Deve ser positivo e maior que Zero.
        ///                         
        ///                     
        /// </comentario>
        public decimal qtdHrsSem {
            get {
                return this._qtdHrsSem;
            }
            set {
                this._qtdHrsSem = value;
            }
        }
        public bool ShouldSerializeqtdHrsSem() {
            return this.qtdHrsSem != new decimal(-1, -1, -1, true, ((byte)(0)));
        }
        
        /// <comentario>
        /// 
        ///                         Tipo de Jornada:
        ///                             1 – 12x36
        ///                             2 - 5x2
        ///                             3 - 6x1
        ///                             4 - 5x1
        ///                             5 - 4x3
        ///                             9 – Outros
        ///                         Preenchimento obrigatório para todos os trabalhadores, exceto os
        ///                         trabalhadores avulsos (tpReg=2) e cedidos (tpReg=4).
        ///                     
        /// </comentario>
        public byte tpJornada {
            get {
                return this._tpJornada;
            }
            set {
                this._tpJornada = value;
            }
        }
        public bool ShouldSerializetpJornada() {
            return this.tpJornada != ((byte)(0));
        }
        
        /// <comentario>
        /// 
        ///                         Descrição do tipo de jornada a ser preenchida apenas em caso
        ///                         de tipo de jornada igual a "outros".
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(100, MinimumLength=3)]
        [System.Xml.Serialization.XmlElementAttribute()]
        public string dscTpJorn { get; set; }
        
        public bool ShouldSerializedscTpJorn() {
            return !string.IsNullOrWhiteSpace(this.dscTpJorn);
        }
        
        /// <comentario>
        /// 
        ///                         Tempo de Duração do Trabalho Parcial em Minutos:
        ///                         0 - Não é contrato de Trabalho Parcial
        ///                         1 - 30 minutos
        ///                         2 - 20 minutos
        ///                         3 - 25 minutos
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d")]
        public int tmpParc { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("horario")]
        public System.Collections.Generic.List<GARMETIX.eSocial.Layouts.Comuns.THorario> horario { get; set; }
        
        private decimal _qtdHrsSem = new decimal(-1, -1, -1, true, ((byte)(0)));
        
        public TDadosContratoHorContratual() {
            this.horario = new System.Collections.Generic.List<GARMETIX.eSocial.Layouts.Comuns.THorario>();
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class TDadosContratoLocalTrabalho : ITDadosContratoLocalTrabalho {
        /// <comentario>
        /// 
        ///                         Informações do local de trabalho de trabalhadores que prestem
        ///                         serviços em estabelecimentos – próprio ou de terceiros – com
        ///                         exceção dos empregados domésticos.
        ///                         Informar os dados referentes ao local de trabalho geral – prédio
        ///                         central, setor, obra, etc. Não informar aqui o local específico de
        ///                         prestação do serviço se não for igual ao local de trabalho geral.
        ///                         Também não devem ser informados aqui os dados de local do
        ///                         trabalho para Domésticos.
        ///                         *O elemento localTrabGeral deve ser obrigatoriamente
        ///                         informado quando o campo “natAtividade” for 1 e o campo
        ///                         “indCateg” for igual a 1, tendo o seu preenchimento
        ///                         facultativo nos demais casos.
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("localTrabGeral")]
        public TLocalTrab localTrabGeral { get; set; }
        
        /// <comentario>
        /// 
        ///                         Informações do local de trabalho para Domésticos.
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("localTrabDom")]
        public GARMETIX.eSocial.Layouts.Comuns.TEnderecoBrasil localTrabDom { get; set; }
        
        public bool ShouldSerializelocalTrabDom() {
            return !string.IsNullOrWhiteSpace(this.localTrabDom.tpLograd) && !string.IsNullOrWhiteSpace(this.localTrabDom.dscLograd);
        }
        
        public TDadosContratoLocalTrabalho() {
            this.localTrabDom = new GARMETIX.eSocial.Layouts.Comuns.TEnderecoBrasil();
            this.localTrabGeral = new TLocalTrab();
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class TFgts : ITFgts {
        /// <comentario>
        /// 
        ///                         Indica se o empregado recebeu a barra 92 do FGTS da empresa
        ///                         anterior (1) ou não (2).
        ///                         Esse campo só é exigido quando o campo
        ///                         “TrabTransf”(infoContratoEmisAtests/trabalhador/ sucessaoVinc )
        ///                         assumir "S".
        ///                         Domínio do campo: 1 a 2.
        ///                     
        /// </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d")]
        [System.Xml.Serialization.XmlElementAttribute(DataType="integer")]
        public string opcFGTS { get; set; }
        
        /// <comentario>
        /// 
        ///                         Indica a data em que foi efetuado a opção do FGTS pelo
        ///                         trabalhador no estabelecimento da empresa anterior.
        ///                         Esse campo só é exigido quando o campo “OpcFGTS” assumir 1.
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("dtOpcFGTS", DataType="date")]
        public System.DateTime dtOpcFGTS { get; set; }
        
        public bool ShouldSerializedtOpcFGTS() {
            return dtOpcFGTS != System.DateTime.MinValue;
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200 {
    /// <comentario>
    ///             Informações da OGMO/OGPO que efetuou o registro do Trabalhador avulso.
    ///             Informar se for órgão gestor, para tipos 0 ou 1 deixar vazio.
    ///             Nota: Observar os domínios destes registros nas Tabelas 09 e 10.
    ///         </comentario>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    public class TLocalTrab : ITLocalTrab {
        
        /// <comentario>
        /// Tipo de inscrição do estabelecimento onde ocorrerá a prestação do serviço:
        ///                     1 - CNPJ
        ///                     3 - CAEPF
        ///                     4 - CNO
        ///                 </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d")]
        public byte tpInsc { get; set; }
        
        /// <comentario>
        /// Inscrição da OGMO/OGPO que efetuou o registro.
        /// 
        ///                     Nota: Preencher com o número de inscrição QUE CONSTA NA VIA DO TRABALHADOR AVULSO.
        ///                 </comentario>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute("\\d{8,15}")]
        public string nrInsc { get; set; }
        
        /// <comentario>
        /// 
        ///                     Descrição do Complemento da CAEPF.
        ///                 </comentario>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(80, MinimumLength=1)]
        [System.Xml.Serialization.XmlElementAttribute("descComp")]
        public string descComp { get; set; }
        
        public bool ShouldSerializedescComp() {
            return !string.IsNullOrWhiteSpace(this.descComp);
        }
    }
}
