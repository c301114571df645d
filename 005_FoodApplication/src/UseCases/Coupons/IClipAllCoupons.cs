/*
 * Async contract with no inputs, no result and no cancellation token.
 */
using System.Threading.Tasks;

namespace Food.Application.UseCases.Coupons;

public interface IClipAllCoupons
{
    Task ExecuteAsync();
}
