// Stand-in of the Crystal Reports renderer: the shared enums and types that the report code names.
namespace CrystalDecisions.Shared
{
    public enum OpenReportMethod
    {
        OpenReportByDefault,
        OpenReportByTempCopy
    }

    public enum SortDirection
    {
        AscendingOrder,
        DescendingOrder
    }

    public enum SortFieldType
    {
        RecordSortField,
        GroupSortField
    }

    /// <summary>Named only as the type that a report class's toolbox bitmap is looked up beside.</summary>
    public class ExportOptions
    {
    }

    /// <summary>The request a cached report is asked for; it carries nothing here.</summary>
    public class RequestContext
    {
    }
}

namespace CrystalDecisions.ReportSource
{
    using System;
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.Shared;

    public interface ICachedReport
    {
        bool IsCacheable { get; set; }

        bool ShareDBLogonInfo { get; set; }

        TimeSpan CacheTimeOut { get; set; }

        ReportDocument CreateReport();

        string GetCustomizedCacheKey(RequestContext request);
    }

    public static class CachedReportConstants
    {
        /// <summary>How long a cached report is kept unless it says otherwise.</summary>
        public static readonly TimeSpan DEFAULT_TIMEOUT = TimeSpan.FromMinutes(10);
    }
}
