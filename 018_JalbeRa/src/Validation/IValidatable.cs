/*
 * Asynchronous validation returning a bool; by default checkOnly is false and enableAutovalidation
 * is true.
 */
using System.Threading.Tasks;

namespace JalbeRa.Validation {
    public interface IValidatable {
		Task<bool> ValidateAsync(bool checkOnly = false, bool enableAutovalidation = true);
	}
}
