namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// 記事の開始位置と終了位置、それから記事の選択位置を保持する構造体です。
    /// </summary>
    public struct ViewPosition
    {
        /// <summary>
        /// 終了位置を取得または設定します。
        /// </summary>
        public int Bottom;

        /// <summary>
        /// 開始位置を取得または設定します。
        /// </summary>
        public int Top;

        /// <summary>
        /// 選択位置を取得または設定します。
        /// </summary>
        public int Selected;

        /// <summary>
        /// 各位置がまだ設定されていなければ true を、それ以外では false を返却します。
        /// </summary>
        /// <returns>各位置のプロパティ値が初期値であれば true。それ以外は false。</returns>
        public bool IsEmpty()
        {
            // If all three fields are explicitly set to 0, this still returns true, the same as
            // for an unset value.
            return Bottom == default && Top == default && Selected == default;
        }
    }
}
