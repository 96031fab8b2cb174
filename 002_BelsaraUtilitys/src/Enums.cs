namespace Belsara.Utilitys
{
    /// <summary>
    /// クリップボードに登録するデータタイプ
    /// </summary>
    public enum AppClipboardSheetDataTypes
    {
        /// <summary>
        /// テキストタイプ
        /// </summary>
        Text,
        /// <summary>
        /// 行
        /// </summary>
        Row,
        /// <summary>
        /// 列
        /// </summary>
        Col
    }

    /// <summary>
    /// クリップボードの複写処理タイプ
    /// </summary>
    public enum AppClipboardWorkTypes
    {
        /// <summary>
        /// Implicit values Copy 0, Cut 1; reordering changes any stored numbers.
        /// </summary>
        Copy,
        Cut
    }
}
