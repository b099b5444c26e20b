using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Microsoft.VisualBasic.CompilerServices;


namespace MelreRix.Windows.License.Client.Shared
{
    /// <summary>
    /// 설정파일관련 파라미터 확장클래스
    /// </summary>
    public  class Parameter
    {
        private string _name;
        /// <summary>
        /// 파라미터 명칭
        /// </summary>
        /// <remarks>설정 파일 읽어들일 때 또는 프린트작업시 이름으로 데이터 접근이용</remarks>
        public string Name {
            get {
                return _name;
            }
            set {
                _name = value;
            }
        }

        private string _value;
        /// <summary>
        /// 파라미터 값
        /// </summary>
        public string Value {
            get {
                return _value;
            }
            set {
                _value = value;
            }
        }

        /// <summary>
        /// 파라미터에 부가 데이타 보관용
        /// pdzf 파서 등에서 Parameter 객체를 이용해 지정된 설정 파일의 데이터를 변환할 때 부가정보를 보관함
        /// </summary>
        public object Tag;

        /// <summary>
        /// 생성자
        /// </summary>
        public Parameter()
        {
            this._name = "";
            this._value = "";
            this.Tag = null;
        }

        /// <summary>
        /// 생성자
        /// </summary>
        public Parameter(string paramName, string paramValue)
        {
            this._name = "";
            this._value = "";
            this.Tag = null;
            this._name = paramName;
            this._value = paramValue;
        }
    }

    /// <summary>
    /// 환경설정 파일 파라미터 컬렉션
    /// </summary>
    public  class ParameterCollection :  System.Collections.Generic.List<Parameter>
    {
        public ParameterCollection()
        {
        }

        /// <summary>
        /// 파라미터를 문자열로 반환하거나 문자열을 설정해 파라미터 컬렉션을 구성
        /// </summary>
        /// <remarks>문자열 형식 param1=value1,param2=value2 ...</remarks>
        public string ParameterString {
            get {
                return this.GetParameterString();
            }
            set {
                this.ParseParam(value);
            }
        }

        /// <summary>
        /// 파라미터 컬렉션을 파라미터 딕셔너리로 변환
        /// </summary>
        /// <remarks>중복키 검사 후 없는 항목만 추가됨</remarks>
        public ParameterDictionary ToParameterDictionary()
        {
            ParameterDictionary _paramDict = new ParameterDictionary();
            foreach (Parameter p in this)
            {
                // When names repeat, the first entry wins and later ones are skipped, which
                // matches GetValue and SetValue.
                if (!_paramDict.ContainsKey(p.Name))
                {
                    _paramDict.Add(p.Name, p);
                }
            }

            return _paramDict;
        }

        /// <summary>
        /// 해당 파라미터 이름이 컬렉션에 있는지 여부 반환
        /// </summary>
        public bool Contains(string paramName)
        {
            foreach (Parameter p in this) {
                // The comparison is binary, so names are case-sensitive, and
                // Operators.CompareString treats a null name as equal to "".
                if (Operators.CompareString(p.Name, paramName, false) == 0) {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// 해당 파라미터 이름의 값을 지정된 값으로 반환
        /// </summary>
        public string GetValue(string paramName, string defaultValue)
        {
            foreach (Parameter p in this) {
                if (Operators.CompareString(p.Name, paramName, false) == 0) {
                    return p.Value;
                }
            }
            
            // The default is returned only when no entry matches. On duplicate names the first
            // match is returned.
            return defaultValue;
        }

        /// <summary>
        /// 컬렉션 내의 파라미터에 파라미터 값을 설정
        /// </summary>
        public void SetValue(string paramName, string value)
        {
            if (this.Contains(paramName))
            {
                // First cannot fail because Contains just matched. Only the first of any
                // duplicates is updated.
                Parameter p = (from Parameter p_loopVariable in this
                    where Operators.CompareString(p_loopVariable.Name, paramName, false) == 0
                    select p_loopVariable).First<Parameter>();
                p.Value = value;
            }
            else
            {
                Parameter newParam = new Parameter(paramName, value);
                this.Add(newParam);
            }
        }

        /// <summary>
        /// 파라미터 명칭과 값을 문자열 형식으로 변환해 반환 param1=value1,param2=value2 ...
        /// </summary>
        /// <remarks>값의 쉼표와 등호는 %2C, %3D로 치환됨</remarks>
        private string GetParameterString()
        {
            System.Text.StringBuilder SB = new System.Text.StringBuilder();

            foreach (Parameter p in this) {
                // Every entry is written with a leading ", " and the first two characters are cut
                // off below. {a=1, b="x,y"} gives "a=1, b=x%2Cy", and ParseParam trims the space
                // back out.
                SB.Append(", ");
                SB.Append(p.Name);
                SB.Append("=");
                // Only the value is escaped; a name containing ',' or '=' will not parse back. A
                // null Value throws here.
                SB.Append(p.Value.Replace(",", "%2C").Replace("=", "%3D"));
            }

            // An empty collection gives "", which ParseParam turns back into a single "default"
            // entry with an empty value.
            if (SB.Length < 2) {
                return "";
            }

            return SB.ToString(2, SB.Length - 2);
        }

        /// <summary>
        /// 파라미터 명칭과 값을 문자열 형식으로 받아 컬렉션 데이터를 구성함
        /// </summary>
        /// <remarks>문자열 형식 : param1=value1,param2=value2 ...</remarks>
        private void ParseParam(string s)
        {
            // Existing entries are removed before parsing, so assigning ParameterString replaces
            // the collection rather than merging into it. A null string throws at Split.
            this.Clear();
            string[] L = s.Split(',');
            // A lone value with no '=' and no comma is kept under the name "default". A
            // comma-separated string with no '=' yields no entries at all. The single '&'
            // evaluates both sides.
            if (L.Count() == 1 & s.IndexOf("=") < 0) {
                this.Add(new Parameter() {
                    Name = "default",
                    Value = s
                });
            } else {
                foreach (string l in L) {
                    string[] c = l.Split('=');
                    // Only pieces with exactly one '=' are kept. "a" and "a=b=c" are dropped
                    // without error, and so are empty pieces such as the one after a trailing
                    // comma.
                    if (c.Count() == 2) {
                        string name = c[0].Trim();
                        string value = c[1].Trim();
                        // Decoding runs after the split on ',' and '=', so escaped separators
                        // inside a value never break a pair. For example, "x=1%2C2" gives Value
                        // "1,2".
                        value = value.Replace("%2C", ",");
                        value = value.Replace("%3D", "=");
                        this.Add(new Parameter() {
                            Name = name,
                            Value = value
                        });
                    }
                }
            }
        }

        /// <summary>
        /// This is not an override, so a call through an object or List reference does not reach
        /// this method.
        /// </summary>
        public string ToString()
        {
            return this.ParameterString;
        }
    }

    /// <summary>
    /// 환경설정 파일 필드 딕셔너리
    /// </summary>
    /// <remarks>Dictionary(Of String, Parameter)에서 중복키 제외</remarks>
    public  class ParameterDictionary :  System.Collections.Generic.Dictionary<string, Parameter>
    {
        public ParameterDictionary()
        {
        }

        /// <summary>
        /// 지정한 파라미터 이름에 대한 파라미터 값을 반환합니다. 파라미터가 존재하지 않으면 빈 문자열을 반환합니다.
        /// </summary>
        [DescriptionAttribute("지정한 파라미터 이름에 대한 파라미터 값을 반환합니다. 파라미터가 존재하지 않으면 빈 문자열을 반환합니다.")]
        public string GetValue(string paramName)
        {
            // The dictionary's default comparer is case-sensitive, and a null name throws
            // ArgumentNullException from ContainsKey.
            if (this.ContainsKey(paramName)) {
                return this[paramName].Value;
            } else {
                return "";
            }
        }

        /// <summary>
        /// 지정한 파라미터 이름에 대한 파라미터 개체를 할당합니다. 지정한 파라미터가 존재하는 경우에만 개체에 값이 할당됩니다.
        /// </summary>
        [DescriptionAttribute("지정한 파라미터 이름에 대한 파라미터 개체를 할당합니다. 지정한 파라미터가 존재하는 경우에만 개체에 값이 할당됩니다.")]
        public bool TryGetParameter(string paramName, ref Parameter paramObject)
        {
            if (this.ContainsKey(paramName)) {
                // On a miss the caller's object is left unchanged; only the return value reports
                // the result.
                paramObject = this[paramName];
                return true;
            } else {
                return false;
            }
        }

        /// <summary>
        /// 지정한 파라미터 이름에 대한 파라미터개체를 반환합니다. 파라미터가 존재하지 않으면 Null이 반환됩니다.
        /// </summary>
        [DescriptionAttribute("지정한 파라미터 이름에 대한 파라미터개체를 반환합니다. 파라미터가 존재하지 않으면 Null이 반환됩니다.")]
        public Parameter GetParameter(string paramName)
        {
            if (this.ContainsKey(paramName)) {
                return this[paramName];
            } else {
                return null;
            }
        }

        /// <summary>
        /// 지정한 파라미터 이름에 대한 파라미터 값을 할당합니다. 지정한 파라미터가 존재하는 경우에만 값이 할당됩니다.
        /// </summary>
        [DescriptionAttribute("지정한 파라미터 이름에 대한 파라미터 값을 할당합니다. 지정한 파라미터가 존재하는 경우에만 값이 할당됩니다.")]
        public bool AssignParameterValue(ref string @var, string paramName)
        {
            if (this.ContainsKey(paramName)) {
                // On a miss the caller's variable keeps its previous value.
                @var = this[paramName].Value;
                return true;
            } else {
                return false;
            }
        }
    }
}
