/*
 * Declares two ways to run a caller-supplied async delegate; implementations decide the
 * conditions.
 */
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    public interface IPreventAppearingDisappearingService {
        Task RunIfNoHooksAsync(Func<Task> task);
        Task PreventAppearingDisappearingAsync(Func<Task> task);
    }
}
