using System;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    /// <summary>
    /// Error reporting sink; the extra-info overload attaches a free-text note to the report.
    /// </summary>
    public interface IReportingErrorService {
        Task ReportAsync(Exception exception);
        Task ReportWithExtraInfoAsync(Exception exception, string extraInfo);
        /// <summary>
        /// A report tagged with its type; unless the service does better, the type goes as the
        /// extra info.
        /// </summary>
        Task ReportAsync(Exception exception, JalbeRa.Definitions.Enums.ExceptionType exceptionType)
            => ReportWithExtraInfoAsync(exception, exceptionType.ToString());
    }
}
