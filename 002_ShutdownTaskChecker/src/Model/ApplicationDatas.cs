using ShutdownTaskChecker.Model.EntityFramework;
using System.IO;

namespace ShutdownTaskChecker.Model
{
    /// <summary>
    /// The data the whole program shares: the check list and the settings.
    /// </summary>
    public class ApplicationDatas
    {
        private const string SETTING_FILE = "Setting.xml";
        private const string CHECK_DATA_FILE = "CheckData.xml";

        private static ApplicationDatas s_instance;

        public static ApplicationDatas GetInstance()
        {
            return s_instance ?? (s_instance = new ApplicationDatas());
        }

        public CheckItemListModel CheckItems { get; set; } = new CheckItemListModel();

        public CommonDatas CommonDatas { get; set; } = new CommonDatas();

        /// <summary>
        /// The settings file, in the per-user folder of the log database.
        /// </summary>
        public static string GetSettingDataPath()
        {
            return Path.Combine(Path.GetDirectoryName(SQLiteDbContext.GetDbPath()), SETTING_FILE);
        }

        /// <summary>
        /// The check list file, in the per-user folder of the log database.
        /// </summary>
        public static string GetCheckDataPath()
        {
            return Path.Combine(Path.GetDirectoryName(SQLiteDbContext.GetDbPath()), CHECK_DATA_FILE);
        }
    }
}
