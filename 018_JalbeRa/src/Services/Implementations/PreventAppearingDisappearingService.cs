/*
 * Lets code suppress appearing and disappearing work while a task runs.
 * PreventAppearingDisappearingAsync registers a hook for its task's duration. RunIfNoHooksAsync
 * runs its task only when no hook is registered and otherwise skips it entirely.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace JalbeRa.Services.Implementations
{
    public class PreventAppearingDisappearingService : IPreventAppearingDisappearingService
    {
        /// <summary>
        /// A unique Guid per call lets overlapping prevention calls each remove only their own
        /// hook.
        /// </summary>
        List<Guid> _lifecycleHooks = new List<Guid>();

        public async Task RunIfNoHooksAsync(Func<Task> task)
        {
            if (_lifecycleHooks.Count == 0)
            {
                await task();
            }
        }

        public async Task PreventAppearingDisappearingAsync(Func<Task> task)
        {
            var hookId = Guid.NewGuid();
            try
            {
                _lifecycleHooks.Add(hookId);
                await task();
            }
            finally
            {
                // Removal sits in finally so a throwing task does not leave a hook behind that
                // would block every later RunIfNoHooksAsync.
                _lifecycleHooks.Remove(hookId);
            }
        }
    }
}
