using System;
using System.Data.Entity;
using System.Data.SQLite;
using System.IO;

namespace ShutdownTaskChecker.Model.EntityFramework
{
    /// <summary>
    /// Entity Framework context over a per-user SQLite file; each instance opens its own connection
    /// to the path fixed once by the static constructor, and closes it when disposed.
    /// </summary>
    class SQLiteDbContext : DbContext
    {

        private const string DB_FILE = "LogDb.db";
        private const string DATA_FOLDER = @"Local\JalvaZa\ShutdownTodoChecker\common";

        private static string s_dbPath;


        /// <summary>
        /// DbSet for table : CheckMain
        /// </summary>
        public DbSet<CheckMainRow> CheckMain { get; set; }

        /// <summary>
        /// DbSet for table : CheckData
        /// </summary>
        public DbSet<CheckDataRow> CheckData { get; set; }



        /// <summary>
        /// .cctor
        /// </summary>
        static SQLiteDbContext()
        {

            // Seed database shipped next to the executable; it is copied only when no per-user
            // copy exists, so an existing log is never overwritten.
            var dbFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, DB_FILE);
            var path = GetDbPath();

            if (!File.Exists(path))
            {
                string parentFolder = Path.GetDirectoryName(path);
                if (!Directory.Exists(parentFolder))
                {
                    Directory.CreateDirectory(parentFolder);
                }
                // Throws if the seed file is missing from the base directory, which makes the type
                // initializer fail for every later use of this context.
                File.Copy(dbFile, path);
            }

            s_dbPath = path;

        }

        /// <summary>
        /// .ctor
        /// </summary>
        public SQLiteDbContext() : base(new SQLiteConnection("DATA Source=" + s_dbPath), true)
        {

        }



        /// <summary>
        /// DBファイルの絶対パスを取得します
        /// </summary>
        /// <returns></returns>
        internal static string GetDbPath()
        {
            var localAppData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            // Goes one level above the local application data folder, so DATA_FOLDER is resolved
            // against its parent rather than inside it.
            var appDataFolder = Directory.GetParent(localAppData).ToString();
            return Path.Combine(appDataFolder, DATA_FOLDER, DB_FILE);
        }


    }
}
