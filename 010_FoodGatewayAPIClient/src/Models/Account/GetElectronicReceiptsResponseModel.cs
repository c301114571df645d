/*
 * Carries whether the user has opted in to electronic receipts.
 */
namespace Food.Gateway.APIClient.Models.Account
{
    public class GetElectronicReceiptsResponseModel
    {
        public bool OptedInToEreceipt { get; set; }
    }
}
