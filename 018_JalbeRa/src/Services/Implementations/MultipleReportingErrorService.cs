/*
 * Forwards each error report to every reporter in a lazily resolved collection and completes when
 * all of them finish; with no collection registered, the calls complete at once and do nothing.
 */
using JalbeRa.Definitions.Services;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;

namespace JalbeRa.Services.Implementations
{
    public class MultipleReportingErrorService : IReportingErrorService
    {
        protected static IReadOnlyCollection<IReportingErrorService> _reportingServices =>
            Microsoft.Maui.Controls.DependencyService.Get<Lazy<IReadOnlyCollection<IReportingErrorService>>>()
            ?.Value ?? Array.Empty<IReportingErrorService>();

        /// <summary>
        /// If any reporter's task faults, the combined task faults once all of them have completed.
        /// </summary>
        public Task ReportAsync(Exception exception) =>
            Task.WhenAll(_reportingServices.Select(s => s.ReportAsync(exception)));

        public Task ReportWithExtraInfoAsync(Exception exception, string extraInfo) =>
            Task.WhenAll(_reportingServices.Select(s => s.ReportWithExtraInfoAsync(exception, extraInfo)));
    }
}
