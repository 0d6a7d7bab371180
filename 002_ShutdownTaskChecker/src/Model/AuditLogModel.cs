using System;

namespace ShutdownTaskChecker.Model
{
    /// <summary>
    /// One check of the log viewer: when, whether in audit mode, whether all was ticked, and the items.
    /// </summary>
    public class AuditLogModel
    {
        public DateTime InsertDate { get; set; }

        public bool IsAudit { get; set; }

        public bool AuditResult { get; set; }

        public string CheckResult { get; set; }
    }
}
