using System.Data.Entity;
using System.Data.Entity.Core.Common;
using System.Data.SQLite;
using System.Data.SQLite.EF6;

namespace ShutdownTaskChecker.Model.EntityFramework
{
    /// <summary>
    /// Registers the SQLite provider with Entity Framework in code, so that no config file is
    /// needed; the seed database is used as it is, never created by Entity Framework.
    /// </summary>
    public class SQLiteConfiguration : DbConfiguration
    {
        public SQLiteConfiguration()
        {
            this.SetProviderFactory("System.Data.SQLite", SQLiteFactory.Instance);
            this.SetProviderFactory("System.Data.SQLite.EF6", SQLiteProviderFactory.Instance);
            this.SetProviderServices("System.Data.SQLite", (DbProviderServices)SQLiteProviderFactory.Instance.GetService(typeof(DbProviderServices)));
            this.SetDatabaseInitializer<SQLiteDbContext>(null);
        }
    }
}
