/*
 * Converts text to an int and gives 0 whenever the text cannot be read as a whole number.
 */
using System;

namespace Belsara.Utilitys
{
    /// <summary>
    /// 値の変換
    /// </summary>
    public class ConvertValue
    {
        /// <summary>
        /// 文字列を整数に変換します。数値でない場合は 0 を返します。
        /// </summary>
        public static int ToInt(string value)
        {
            int ret;
            // Null is tested first because calling Trim on null would throw, and trimming lets "
            // 00012 " parse as 12.
            if (value == null || !int.TryParse(value.Trim(), out ret))
            {
                ret = 0;
            }
            return ret;
        }
    }
}
