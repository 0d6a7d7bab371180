/*
 * Extends the checklist item with a startup-display flag and an integer priority, each raising
 * change notification under its own name. The base constructor still assigns a new GUID.
 */
using System;

namespace ShutdownTaskChecker.Model.CheckList
{
    /// <summary>
    /// グループ対応関連の機能追加
    /// </summary>
    [Serializable]
    public class UserCheckItemV2 : UserCheckItem
    {
        #region フィールド
        private bool _displayStartUp;
        /// <summary>
        /// Defaults to 0, so items saved without it load with priority 0.
        /// </summary>
        private int _priority;
        #endregion

        #region プロパティ
        public bool DisplayStartUp
        {
            get { return _displayStartUp; }
            set
            {
                _displayStartUp = value;
                RaisePropertyChanged("DisplayStartUp");
            }
        }

        /// <summary>
        /// The property and its notification name are both spelled Priolity; bindings and
        /// serialized data must use that spelling.
        /// </summary>
        public int Priolity
        {
            get { return _priority; }
            set
            {
                _priority = value;
                RaisePropertyChanged("Priolity");
            }
        }
        #endregion

        #region メソッド
        public UserCheckItemV2() : base() { }
        #endregion
    }
}
