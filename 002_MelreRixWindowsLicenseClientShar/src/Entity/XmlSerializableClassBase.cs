using System.IO;
using System.Xml.Serialization;

namespace MelreRix.Windows.License.Client.Shared.Entity {
    /// <summary>
    /// XML 직렬화 기반 클래스
    /// </summary>
    /// <remarks>파생 형식을 XML 문자열로 변환하거나 서버 응답 XML 문자열에서 파생 형식을 생성함</remarks>
    public abstract class XmlSerializableClassBase<T> where T : XmlSerializableClassBase<T> {
        /// <summary>
        /// 개체를 XML 문자열로 반환
        /// </summary>
        public string ToXml() {
            using (StringWriter writer = new StringWriter()) {
                new XmlSerializer(typeof(T)).Serialize(writer, this);
                return writer.ToString();
            }
        }

        /// <summary>
        /// XML 문자열에서 개체를 생성
        /// </summary>
        public static T FromXml(string xml) {
            using (StringReader reader = new StringReader(xml)) {
                return (T)new XmlSerializer(typeof(T)).Deserialize(reader);
            }
        }
    }
}
