using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ShutdownTaskChecker.Model.EntityFramework
{
    /// <summary>
    /// Dbテーブルの"CheckMain"に対応するクラスです
    /// </summary>
    [Table("CheckMain")]
    public class CheckMainRow
    {

        /// <summary>
        /// 挿入日付を取得または設定します
        /// </summary>
        [Key]
        public DateTime InsertDate { get; set; }

        /// <summary>
        /// TodoListを認識した日付を取得または設定します
        /// </summary>
        public DateTime? ApprovalTodoListDate { get; set; }

        /// <summary>
        /// 再認証が必要か否かを取得または設定します
        /// </summary>
        public bool IsNeedAudit { get; set; }

        /// <summary>
        /// 挿入ユーザを取得または設定します
        /// </summary>
        public string InsertUser { get; set; }

    }
}
