using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ShutdownTaskChecker.Model.EntityFramework
{
    /// <summary>
    /// Dbテーブルの"CheckData"に対応するクラスです
    /// </summary>
    [Table("CheckData")]
    public class CheckDataRow
    {

        /// <summary>
        /// IDを取得または設定します
        /// </summary>
        [Key, Column(Order = 2)]
        public string ID { get; set; }

        /// <summary>
        /// 挿入日付を取得または設定します
        /// </summary>
        [Key, Column(Order = 1)]
        public DateTime? InsertDate { get; set; }

        /// <summary>
        /// チェック項目名を取得または設定します
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// チェック日付を取得または設定します
        /// </summary>
        public DateTime? LastUpdate { get; set; }

        /// <summary>
        /// チェック有無を取得または設定します
        /// </summary>
        public bool? IsChecked { get; set; }

    }
}
