namespace JALTENOR.AR.Transmissao.DiarioArrecadacaoWS {
    using System;
    using System.CodeDom.Compiler;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="listar", WrapperNamespace="http://diarioarrecadacao.ws.tce.sc.gov.br/", IsWrapped=true)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public class listar1 {

        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://diarioarrecadacao.ws.tce.sc.gov.br/", Order=0)]
        public System.Nullable<int> codigoUg;

        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://diarioarrecadacao.ws.tce.sc.gov.br/", Order=1)]
        public string chaveToken;

        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://diarioarrecadacao.ws.tce.sc.gov.br/", Order=2)]
        public int competencia;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://diarioarrecadacao.ws.tce.sc.gov.br/", Order=3)]
        public int PAGINA;
        
        [System.Xml.Serialization.XmlElementAttribute("filtros", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://diarioarrecadacao.ws.tce.sc.gov.br/", Order=4)]
        public JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.item[] filtros;
        
        public listar1() {
        }
        
        public listar1(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.item[] filtros) {
            this.codigoUg = codigoUg;
            this.chaveToken = chaveToken;
            this.competencia = competencia;
            this.PAGINA = PAGINA;
            this.filtros = filtros;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class DiarioArrecadacao_alfaClient : System.ServiceModel.ClientBase<DiarioArrecadacao_alfa>, DiarioArrecadacao_alfa {
        
        public DiarioArrecadacao_alfaClient() {
        }
        
        public DiarioArrecadacao_alfaClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public DiarioArrecadacao_alfaClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DiarioArrecadacao_alfaClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DiarioArrecadacao_alfaClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviarResponse1 DiarioArrecadacaoWS.DiarioArrecadacao_alfa.enviar(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar1 request) {
            return base.Channel.enviar(request);
        }
        
        public JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.responseTCEWS enviar(string chaveToken, int competencia, JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.diarioArrecadacao[] diarioArrecadacao) {
            JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar1 inValue = new JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.diarioArrecadacao = diarioArrecadacao;
            JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviarResponse1 retVal = ((DiarioArrecadacaoWS.DiarioArrecadacao_alfa)(this)).enviar(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviarResponse1> DiarioArrecadacaoWS.DiarioArrecadacao_alfa.enviarAsync(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar1 request) {
            return base.Channel.enviarAsync(request);
        }
        
        public System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviarResponse1> enviarAsync(string chaveToken, int competencia, JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.diarioArrecadacao[] diarioArrecadacao) {
            JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar1 inValue = new JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.diarioArrecadacao = diarioArrecadacao;
            return ((DiarioArrecadacaoWS.DiarioArrecadacao_alfa)(this)).enviarAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listarResponse1 DiarioArrecadacaoWS.DiarioArrecadacao_alfa.listar(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar1 request) {
            return base.Channel.listar(request);
        }
        
        public JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.responseTCEWS listar(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.item[] filtros) {
            JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar1 inValue = new JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listarResponse1 retVal = ((DiarioArrecadacaoWS.DiarioArrecadacao_alfa)(this)).listar(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listarResponse1> DiarioArrecadacaoWS.DiarioArrecadacao_alfa.listarAsync(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar1 request) {
            return base.Channel.listarAsync(request);
        }
        
        public System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listarResponse1> listarAsync(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.item[] filtros) {
            JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar1 inValue = new JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            return ((DiarioArrecadacaoWS.DiarioArrecadacao_alfa)(this)).listarAsync(inValue);
        }
    }
}
