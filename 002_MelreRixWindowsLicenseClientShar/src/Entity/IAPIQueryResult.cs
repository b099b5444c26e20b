namespace MelreRix.Windows.License.Client.Shared.Entity {
    /// <summary>
    /// 서버 쿼리 결과 인터페이스
    /// </summary>
    public interface IAPIQueryResult {
        bool Result { get; set; }
        int ResultCode { get; set; }
        string ResultMessage { get; set; }
    }
}
