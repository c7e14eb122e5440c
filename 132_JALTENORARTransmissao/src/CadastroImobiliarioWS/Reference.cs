namespace JALTENOR.AR.Transmissao.CadastroImobiliarioWS {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="listar", WrapperNamespace="http://cadastroimobiliario.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class listar1 {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastroimobiliario.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true)]
        public System.Nullable<int> codigoUg;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastroimobiliario.ws.tce.sc.gov.br/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string chaveToken;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastroimobiliario.ws.tce.sc.gov.br/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int competencia;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastroimobiliario.ws.tce.sc.gov.br/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int PAGINA;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastroimobiliario.ws.tce.sc.gov.br/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute("filtros", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public JALTENOR.AR.Transmissao.CadastroImobiliarioWS.item[] filtros;
        
        public listar1() {
        }
        
        public listar1(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.CadastroImobiliarioWS.item[] filtros) {
            this.codigoUg = codigoUg;
            this.chaveToken = chaveToken;
            this.competencia = competencia;
            this.PAGINA = PAGINA;
            this.filtros = filtros;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public partial class CadastroImobiliario_alfaClient : System.ServiceModel.ClientBase<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa>, JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa {
        
        public CadastroImobiliario_alfaClient() {
        }
        
        public CadastroImobiliario_alfaClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public CadastroImobiliario_alfaClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CadastroImobiliario_alfaClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CadastroImobiliario_alfaClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviarResponse1 JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa.enviar(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar1 request) {
            return base.Channel.enviar(request);
        }
        
        public JALTENOR.AR.Transmissao.CadastroImobiliarioWS.responseTCEWS enviar(string chaveToken, int competencia, JALTENOR.AR.Transmissao.CadastroImobiliarioWS.cadastroImobiliario[] cadastroImobiliario) {
            JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar1 inValue = new JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.cadastroImobiliario = cadastroImobiliario;
            JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviarResponse1 retVal = ((JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa)(this)).enviar(inValue);
            return retVal.@return;
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviarResponse1> JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa.enviarAsync(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar1 request) {
            return base.Channel.enviarAsync(request);
        }
        
        public System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviarResponse1> enviarAsync(string chaveToken, int competencia, JALTENOR.AR.Transmissao.CadastroImobiliarioWS.cadastroImobiliario[] cadastroImobiliario) {
            JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar1 inValue = new JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.cadastroImobiliario = cadastroImobiliario;
            return ((JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa)(this)).enviarAsync(inValue);
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listarResponse1 JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa.listar(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar1 request) {
            return base.Channel.listar(request);
        }
        
        public JALTENOR.AR.Transmissao.CadastroImobiliarioWS.responseTCEWS listar(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.CadastroImobiliarioWS.item[] filtros) {
            JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar1 inValue = new JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listarResponse1 retVal = ((JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa)(this)).listar(inValue);
            return retVal.@return;
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listarResponse1> JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa.listarAsync(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar1 request) {
            return base.Channel.listarAsync(request);
        }
        
        public System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listarResponse1> listarAsync(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.CadastroImobiliarioWS.item[] filtros) {
            JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar1 inValue = new JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            return ((JALTENOR.AR.Transmissao.CadastroImobiliarioWS.CadastroImobiliario_alfa)(this)).listarAsync(inValue);
        }
    }
}
