using System;
using System.Xml.Serialization;

namespace MelreRix.Windows.License.Client.Shared.Entity {
    /// <summary>
    /// 서버 쿼리 결과
    /// </summary>
    /// <remarks>각 서버의 질의 페이지의 응답 데이타를 받는 결과 객체로 사용하거나 또는 서버 응답 XML 데이터의 파싱용으로 사용됨</remarks>
    public class APIQueryResult : XmlSerializableClassBase<APIQueryResult>, IAPIQueryResult {
        private bool _result;
	    private int _resultCode;
	    private string _message;
	
	    /// <summary>
	    /// 결과값 여부
	    /// </summary>
	    public bool Result {
		    get {
			    return _result;
		    }
		    set {
			    _result = value;
		    }
	    }
	
	    /// <summary>
	    /// 결과 코드
	    /// </summary>
	    public int ResultCode {
		    get {
			    return _resultCode;
		    }
		    set {
			    _resultCode = value;
		    }
	    }
	
	    /// <summary>
	    /// 결과(응답) 메시지
	    /// </summary>
	    public string ResultMessage {
		    get {
			    return _message;
		    }
		    set {
			    _message = value;
		    }
	    }
	
	    /// <summary>
	    /// 생성자.
	    /// </summary>
	    public APIQueryResult()
        {
		    _result = true;
		    _resultCode = 0;
		    _message = "";
	    }
	
	    /// <summary>
	    /// 생성자.
	    /// </summary>
	    public APIQueryResult(bool ret, string msg)
        {
		    // Fields start from the defaults and are then overwritten through the properties.
		    _result = true;
		    _resultCode = 0;
		    _message = "";
		
            this.Result = ret;
		    this.ResultMessage = msg;
	    }
	
	    /// <summary>
	    /// 생성자.
	    /// </summary>
	    public APIQueryResult(bool ret, string msg, int code)
        {
		    _result = true;
		    _resultCode = 0;
		    _message = "";
		
            this.Result = ret;
            this.ResultMessage = msg;
            this.ResultCode = code;
	    }
	}

    /// <summary>
    /// 서버 커맨딩 응답 결과
    /// </summary>
    /// <remarks>서버측 최종 결과 메시지에 대한 파서</remarks>
    public class ExecuteServerCommandResult : XmlSerializableClassBase<ExecuteServerCommandResult>, IAPIQueryResult {
        private bool _result;
        private int _resultCode;
        private string _message;
        private ParameterCollection _parameters;

        /// <summary>
        /// 결과 값 설정 여부
        /// </summary>
        /// <remarks>결과값이 true이면 서버측에서 지정한 작업이 성공적으로 검증됨</remarks>
        public bool Result {
            get {
                return _result;
            }
            set {
                _result = value;
            }
        }
        /// <summary>
        /// 결과 코드
        /// </summary>
        public int ResultCode {
            get {
                return _resultCode;
            }
            set {
                _resultCode = value;
            }
        }

        /// <summary>
        /// 결과 메시지(파라미터)
        /// </summary>
        /// <remarks>파라미터는 1차 조건 응답일때는 서버가 동작여부를 응답함. 서버 동작여부 확인을 통해 2차 결과 응답을 파싱함</remarks>
        public string ResultMessage {
            get {
                return _message;
            }
            set {
                _message = value;
                // The message is parsed into Parameters only when Result is already true at the
                // time of assignment. So Result must be set before ResultMessage, and on failure
                // Parameters stays empty while the text is kept as is.
                _parameters.Clear();
                // The single '&' always evaluates Trim, so a null message throws even when Result
                // is false. Parameters must also be non-null when this setter runs.
                if (_result & _message.Trim().Length > 0) {
                    _parameters.ParameterString = _message;
                }
            }
        }

        /// <summary>
        /// 결과(응답) 메시지
        /// </summary>
        /// <remarks>ResultMessage parses into this, so XML carries the message alone.</remarks>
        [XmlIgnore]
        public ParameterCollection Parameters {
            get {
                return _parameters;
            }
            set {
                _parameters = value;
            }
        }

        /// <summary>
        /// 생성자
        /// </summary>
        public ExecuteServerCommandResult()
        {
            _result = true;
            _resultCode = 0;
            _message = "";
            _parameters = new ParameterCollection();
        }

        /// <summary>
        /// 생성자
        /// </summary>
        public ExecuteServerCommandResult(bool ret, string msg)
        {
            _result = true;
            _resultCode = 0;
            _message = "";
            _parameters = new ParameterCollection();
            // Result is set first because the ResultMessage setter reads it to decide whether to
            // parse.
            this.Result = ret;
            this.ResultMessage = msg;
        }

        /// <summary>
        /// 생성자
        /// </summary>
        public ExecuteServerCommandResult(bool ret, string msg, int code)
        {
            _result = true;
            _resultCode = 0;
            _message = "";
            _parameters = new ParameterCollection();
            this.Result = ret;
            this.ResultMessage = msg;
            // ResultCode is set last; it has no effect on parsing.
            this.ResultCode = code;
        }

        /// <summary>
        /// 생성자
        /// </summary>
        public ExecuteServerCommandResult(IAPIQueryResult ret)
        {
            _result = true;
            _resultCode = 0;
            _message = "";
            _parameters = new ParameterCollection();
            // A null argument throws here. The message is reparsed from the copied Result, so any
            // parameters held by the source object are not reused.
            this.Result = ret.Result;
            this.ResultMessage = ret.ResultMessage;
            this.ResultCode = ret.ResultCode;
        }
    }

    /// <summary>
    /// 라이선스 서버로 전송할 라이선스 정보 요청 정의
    /// </summary>
    public class LicenseRequestData : XmlSerializableClassBase<LicenseRequestData> {
        [XmlAttribute]
        public string PrivateIP;
        [XmlAttribute]
        public string UserID;
        [XmlAttribute]
        public string Password;
        [XmlAttribute]
        public string ProductID;
        [XmlAttribute]
        public string ProductVersion;
        /// <summary>
        /// 기본값 : 1042 (한글 언어 코드)
        /// </summary>
        [XmlAttribute]
        public int LocaleID;
        [XmlAttribute]
        public string MacHash;
        [XmlAttribute]
        public string Action;
        /// <summary>
        /// Key=Value 쌍으로 구성된 확장 데이터를 변경자 (,) 로 구분해 정의한다.
        /// </summary>
        public string ExtensionData;

        /// <summary>
        /// 확장 데이터를 파라미터 컬렉션으로 파싱해 반환한다.
        /// </summary>
        public ParameterCollection GetExtensionDataParams() {
            // Any parse failure, such as a null ExtensionData failing at Split, yields an empty
            // collection instead of an exception.
            try {
                ParameterCollection parameters = new ParameterCollection();
                parameters.ParameterString = this.ExtensionData;
                return parameters;
            } catch (Exception) {
                return new ParameterCollection();
            }
        }

        /// <summary>
        /// 디폴트 생성자
        /// </summary>
        public LicenseRequestData() {
            // Every string starts non-null, so the serialized record carries every attribute and
            // ExtensionData parses without the fallback.
            this.PrivateIP = "0.0.0.0";
            this.UserID = "";
            this.Password = "";
            this.ProductID = "";
            this.ProductVersion = "0.0";
            this.LocaleID = 1042;
            this.MacHash = "";
            this.Action = "";
            this.ExtensionData = "";
        }

    }

    /// <summary>
    /// 사용자 라이선스 검증 서버로 데이터 전송시 필요한 비암호화 속성 정의
    /// </summary>
    public class ServerCommandData : XmlSerializableClassBase<ServerCommandData> {
        /// <summary>
        /// The short attribute names are what appears in the XML, so renaming them changes the
        /// serialized format.
        /// </summary>
        [XmlAttribute("usrid")]
        public string UserID;
        [XmlAttribute("c")]
        public string Credential;
        [XmlAttribute("c_type")]
        public int CredentialType;
        [XmlAttribute("cmd")]
        public string CommandName;
        /// <summary>
        /// CommandData and ExtensionData are written as child elements rather than attributes, so
        /// their text can hold characters that suit element content.
        /// </summary>
        [XmlElement("cmdData")]
        public string CommandData;
        /// <summary>
        /// Key=Value 형식으로 정의된 파라미터를 Comma (,)로 구분해 정의한다.
        /// </summary>
        [XmlElement("extData")]
        public string ExtensionData;

        /// <summary>
        /// 디폴트 생성자
        /// </summary>
        public ServerCommandData()
        {
            this.UserID = "";
            this.Credential = "";
            this.CredentialType = 0;
            this.CommandName = "";
            this.CommandData = "";
            this.ExtensionData = "";

        }
    }
}
