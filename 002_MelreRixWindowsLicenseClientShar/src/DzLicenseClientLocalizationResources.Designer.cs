using System.Globalization;
using System.Diagnostics;
using System.ComponentModel;
using System.CodeDom.Compiler;
using System.Resources;

namespace MelreRix.Windows.License.Client.Shared {
    [GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [DebuggerNonUserCode()]
    public class DzLicenseClientLocalizationResources {
        private static System.Resources.ResourceManager resourceMan;

        private static System.Globalization.CultureInfo resourceCulture;

        public DzLicenseClientLocalizationResources() {
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public static System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    System.Resources.ResourceManager temp = new System.Resources.ResourceManager("MelreRix.Windows.License.Client.Shared.DzLicenseClientLocalizationResources", typeof(DzLicenseClientLocalizationResources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public static System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        /// <summary>
        /// 라이선스 사용자와 계정이 일치하지 않습니다.
        /// </summary>
        public static string Error_AccountNotMatched {
            get {
                return ResourceManager.GetString("Error_AccountNotMatched", resourceCulture);
            }
        }

        /// <summary>
        /// 사용자 요청에의해 취소됨
        /// </summary>
        public static string Error_CanceledByUser {
            get {
                return ResourceManager.GetString("Error_CanceledByUser", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스가 만료 되었습니다.
        /// </summary>
        public static string Error_Expired {
            get {
                return ResourceManager.GetString("Error_Expired", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 형식이 잘못되었습니다.
        /// </summary>
        public static string Error_InvalidFormat {
            get {
                return ResourceManager.GetString("Error_InvalidFormat", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스가 비활성화 되었습니다.
        /// </summary>
        public static string Error_LicenseDisabled {
            get {
                return ResourceManager.GetString("Error_LicenseDisabled", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스가 만료되었습니다.
        /// </summary>
        public static string Error_LicenseExpired {
            get {
                return ResourceManager.GetString("Error_LicenseExpired", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 서버 환경이 구성되지 않음
        /// </summary>
        public static string Error_LicenseServerNotActivated {
            get {
                return ResourceManager.GetString("Error_LicenseServerNotActivated", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스당 지나치게 많은 장치에서 실행 중이므로 서비스를 시작할 수 없습니다.
        /// </summary>
        public static string Error_MaxDeviceCountPerLicenseExceeded {
            get {
                return ResourceManager.GetString("Error_MaxDeviceCountPerLicenseExceeded", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스가 허용하는 사용자 수를 초과했습니다.
        /// </summary>
        public static string Error_MaxUserCountExceeded {
            get {
                return ResourceManager.GetString("Error_MaxUserCountExceeded", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 서버 정보가 지정되지 않았습니다.
        /// </summary>
        public static string Error_NoServerData {
            get {
                return ResourceManager.GetString("Error_NoServerData", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스가 설정되지 않았습니다.
        /// </summary>
        public static string Error_NotLicensed {
            get {
                return ResourceManager.GetString("Error_NotLicensed", resourceCulture);
            }
        }

        /// <summary>
        /// 허용되지 않는 라이선스 서버 도메인이 지정됨
        /// </summary>
        public static string Error_NotPermittedServerDomain {
            get {
                return ResourceManager.GetString("Error_NotPermittedServerDomain", resourceCulture);
            }
        }

        /// <summary>
        /// 허용되지 않는 라이선스 사용 버전입니다.
        /// </summary>
        public static string Error_NotPermittedVersion {
            get {
                return ResourceManager.GetString("Error_NotPermittedVersion", resourceCulture);
            }
        }

        /// <summary>
        /// 사용자에게 해당 제품 사용권이 부여되지 않았습니다
        /// </summary>
        public static string Error_ProductNotEnabled {
            get {
                return ResourceManager.GetString("Error_ProductNotEnabled", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 서버를 찾을 수 없음
        /// </summary>
        public static string Error_ServerNotFound {
            get {
                return ResourceManager.GetString("Error_ServerNotFound", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스가 허용된 제품이 아닙니다
        /// </summary>
        public static string Error_UnsupportedProduct {
            get {
                return ResourceManager.GetString("Error_UnsupportedProduct", resourceCulture);
            }
        }

        /// <summary>
        /// 사용자 계정이 비활성화 되었습니다..
        /// </summary>
        public static string Error_UserAccountExpired {
            get {
                return ResourceManager.GetString("Error_UserAccountExpired", resourceCulture);
            }
        }

        /// <summary>
        /// 사용자가 활성 상태가 아닙니다.
        /// </summary>
        public static string Error_UserNotActive {
            get {
                return ResourceManager.GetString("Error_UserNotActive", resourceCulture);
            }
        }

        /// <summary>
        /// {0}일 평가판
        /// </summary>
        public static string EvaluationDays {
            get {
                return ResourceManager.GetString("EvaluationDays", resourceCulture);
            }
        }

        /// <summary>
        /// {0}회 사용 평가판
        /// </summary>
        public static string ExecutionsCount {
            get {
                return ResourceManager.GetString("ExecutionsCount", resourceCulture);
            }
        }

        /// <summary>
        /// 만료시까지 {0}일 남음
        /// </summary>
        public static string ExpirationDays {
            get {
                return ResourceManager.GetString("ExpirationDays", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 동작이 유효하지 않습니다
        /// </summary>
        public static string Msg_InvalidLicenseStatus {
            get {
                return ResourceManager.GetString("Msg_InvalidLicenseStatus", resourceCulture);
            }
        }

        /// <summary>
        /// 서버측 검증에 실패하였습니다.
        /// 
        ///사유]
        ///{0}
        ///
        ///사용중인 네트워크 환경이 변경되었거나 서버 손상이 발생한 경우
        ///업무 담당자에게 문의해 주시기 바랍니다.
        /// </summary>
        public static string Msg_OnlineLicenseCheckFailed {
            get {
                return ResourceManager.GetString("Msg_OnlineLicenseCheckFailed", resourceCulture);
            }
        }

        /// <summary>
        /// 비밀번호가 너무 짧습니다.
        /// </summary>
        public static string Msg_PasswordTooShort {
            get {
                return ResourceManager.GetString("Msg_PasswordTooShort", resourceCulture);
            }
        }

        /// <summary>
        /// 로그인을 위한 사용자 아이디가 입력되지 않았습니다. 6자 이상의 사용자 계정을 입력하시기 바랍니다.
        /// </summary>
        public static string Msg_UserIDEmpty {
            get {
                return ResourceManager.GetString("Msg_UserIDEmpty", resourceCulture);
            }
        }

        /// <summary>
        /// 안내메시지
        /// </summary>
        public static string Notice {
            get {
                return ResourceManager.GetString("Notice", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스가 허용된 제품이 아닙니다
        /// </summary>
        public static string RES_MSG_UnsupportedApp {
            get {
                return ResourceManager.GetString("RES_MSG_UnsupportedApp", resourceCulture);
            }
        }

        /// <summary>
        /// 허용되지 않는 라이선스 사용 버전입니다.
        /// </summary>
        public static string RES_MSG_UnsupportedVersion {
            get {
                return ResourceManager.GetString("RES_MSG_UnsupportedVersion", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 서버에 접속중 입니다.
        /// </summary>
        public static string Text_ConnectingToServer {
            get {
                return ResourceManager.GetString("Text_ConnectingToServer", resourceCulture);
            }
        }

        /// <summary>
        /// 폐기됨
        /// </summary>
        public static string TEXT_Deactivated {
            get {
                return ResourceManager.GetString("TEXT_Deactivated", resourceCulture);
            }
        }

        /// <summary>
        /// {0}일 평가판
        /// </summary>
        public static string TEXT_EvaluationDaysStatus {
            get {
                return ResourceManager.GetString("TEXT_EvaluationDaysStatus", resourceCulture);
            }
        }

        /// <summary>
        /// {0}회 사용 평가판
        /// </summary>
        public static string TEXT_EvaluationExecutionStatus {
            get {
                return ResourceManager.GetString("TEXT_EvaluationExecutionStatus", resourceCulture);
            }
        }

        /// <summary>
        /// 평가판 만료
        /// </summary>
        public static string TEXT_EvaluationExpired {
            get {
                return ResourceManager.GetString("TEXT_EvaluationExpired", resourceCulture);
            }
        }

        /// <summary>
        /// 평가판 라이선스
        /// </summary>
        public static string TEXT_EvaluationLicense {
            get {
                return ResourceManager.GetString("TEXT_EvaluationLicense", resourceCulture);
            }
        }

        /// <summary>
        /// 평가 모드로 실행 중
        /// </summary>
        public static string TEXT_EvaluationMode {
            get {
                return ResourceManager.GetString("TEXT_EvaluationMode", resourceCulture);
            }
        }

        /// <summary>
        /// 추가 기능이 활성화 되지 않음
        /// </summary>
        public static string TEXT_ExtensionFunctionNotEnabled {
            get {
                return ResourceManager.GetString("TEXT_ExtensionFunctionNotEnabled", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스가 하드웨어와 일치하지 않습니다.
        /// </summary>
        public static string TEXT_HardwareNotMatched {
            get {
                return ResourceManager.GetString("TEXT_HardwareNotMatched", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 검증 실패함 : 서명 불일치
        /// </summary>
        public static string TEXT_InvalidSignature {
            get {
                return ResourceManager.GetString("TEXT_InvalidSignature", resourceCulture);
            }
        }

        /// <summary>
        /// 온라인 라이선스가 활성화 되었습니다.
        /// </summary>
        public static string Text_LicenseActivated {
            get {
                return ResourceManager.GetString("Text_LicenseActivated", resourceCulture);
            }
        }

        /// <summary>
        /// 키락 라이선스(하드웨어 기반)
        /// </summary>
        public static string TEXT_LicenseByKeylock {
            get {
                return ResourceManager.GetString("TEXT_LicenseByKeylock", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스됨
        /// </summary>
        public static string TEXT_Licensed {
            get {
                return ResourceManager.GetString("TEXT_Licensed", resourceCulture);
            }
        }

        /// <summary>
        /// 데스크톱 가상화 환경에서 라이선스됨
        /// </summary>
        public static string TEXT_LicensedForDesktopVirtualization {
            get {
                return ResourceManager.GetString("TEXT_LicensedForDesktopVirtualization", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 파일을 찾을 수 없음
        /// </summary>
        public static string TEXT_LicenseFileNotFound {
            get {
                return ResourceManager.GetString("TEXT_LicenseFileNotFound", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 속성
        /// </summary>
        public static string TEXT_LicenseProperty {
            get {
                return ResourceManager.GetString("TEXT_LicenseProperty", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 상태
        /// </summary>
        public static string TEXT_LicenseStatus {
            get {
                return ResourceManager.GetString("TEXT_LicenseStatus", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 검증 중
        /// </summary>
        public static string Text_LoginProgressed {
            get {
                return ResourceManager.GetString("Text_LoginProgressed", resourceCulture);
            }
        }

        /// <summary>
        /// 확인되지 않음
        /// </summary>
        public static string TEXT_NotChecked {
            get {
                return ResourceManager.GetString("TEXT_NotChecked", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스되지 않음
        /// </summary>
        public static string TEXT_NotLicensed {
            get {
                return ResourceManager.GetString("TEXT_NotLicensed", resourceCulture);
            }
        }

        /// <summary>
        /// 데스크톱 가상화 환경에서 라이선스되지 않음
        /// </summary>
        public static string TEXT_NotLicensedOnDesktopVirtualizationEnvironment {
            get {
                return ResourceManager.GetString("TEXT_NotLicensedOnDesktopVirtualizationEnvironment", resourceCulture);
            }
        }

        /// <summary>
        /// 온라인 라이선스 활성화됨
        /// </summary>
        public static string TEXT_OnlineActivated {
            get {
                return ResourceManager.GetString("TEXT_OnlineActivated", resourceCulture);
            }
        }

        /// <summary>
        /// 온라인 라이선스 활성화 실패
        /// </summary>
        public static string TEXT_OnlineActivationFailed {
            get {
                return ResourceManager.GetString("TEXT_OnlineActivationFailed", resourceCulture);
            }
        }

        /// <summary>
        /// 온라인 라이선스 인증 세션이 만료됨
        /// </summary>
        public static string TEXT_OnlineActivationSessionExpired {
            get {
                return ResourceManager.GetString("TEXT_OnlineActivationSessionExpired", resourceCulture);
            }
        }

        /// <summary>
        /// 온라인 라이선스 클라이언트가 유효하지 않음
        /// </summary>
        public static string TEXT_OnlineLicenseClientNotValid {
            get {
                return ResourceManager.GetString("TEXT_OnlineLicenseClientNotValid", resourceCulture);
            }
        }

        /// <summary>
        /// 온라인 라이선스 정보를 확인할 수 없습니다.
        ///
        ///만일 네트워크 장애가 발생한 경우 라이선스 서버 설치 팀에 연락해
        ///오프라인 라이선스의 사용을 요청하시기 바랍니다.
        /// </summary>
        public static string Text_OnlineLicenseInfo {
            get {
                return ResourceManager.GetString("Text_OnlineLicenseInfo", resourceCulture);
            }
        }

        /// <summary>
        /// 서버측 작업 수행 중...
        /// </summary>
        public static string TEXT_ProcessingServerTask {
            get {
                return ResourceManager.GetString("TEXT_ProcessingServerTask", resourceCulture);
            }
        }

        /// <summary>
        /// 다시 활성화 됨
        /// </summary>
        public static string TEXT_Reactivated {
            get {
                return ResourceManager.GetString("TEXT_Reactivated", resourceCulture);
            }
        }

        /// <summary>
        /// 데스크톱 가상화 환경에서 라이선스가 다시 활성화됨
        /// </summary>
        public static string TEXT_ReactivatedForDesktopVirtualization {
            get {
                return ResourceManager.GetString("TEXT_ReactivatedForDesktopVirtualization", resourceCulture);
            }
        }

        /// <summary>
        /// 서버측 검증에 실패하였습니다.
        /// </summary>
        public static string TEXT_ServerValidationFailed {
            get {
                return ResourceManager.GetString("TEXT_ServerValidationFailed", resourceCulture);
            }
        }

        /// <summary>
        /// 온라인 라이선스 확인 실패
        /// </summary>
        public static string WindowTitle_CheckingOnlineLicenseFailed {
            get {
                return ResourceManager.GetString("WindowTitle_CheckingOnlineLicenseFailed", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 서버에 로그인
        /// </summary>
        public static string WindowTitle_LoginDzMgrServer {
            get {
                return ResourceManager.GetString("WindowTitle_LoginDzMgrServer", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 서버 {0}에 로그인 합니다.
        /// </summary>
        public static string WindowTitle_LoginDzMgrServerWithServerName {
            get {
                return ResourceManager.GetString("WindowTitle_LoginDzMgrServerWithServerName", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 서버 검색
        /// </summary>
        public static string WindowTitle_SelectDzMgrLicenseServer {
            get {
                return ResourceManager.GetString("WindowTitle_SelectDzMgrLicenseServer", resourceCulture);
            }
        }

        /// <summary>
        /// 라이선스 서버 검색
        /// </summary>
        public static string WindowTitle_SelectDzMgrServer {
            get {
                return ResourceManager.GetString("WindowTitle_SelectDzMgrServer", resourceCulture);
            }
        }
    }
}
