/*
 * Carries paging metadata: current page, page size, page count and total result count.
 */
namespace Food.Gateway.APIClient.Models
{
    public class PaginationApiModel
    {
        public int CurrentPage { get; set; }

        public int PageSize { get; set; }

        public int TotalPages { get; set; }

        public int TotalResults { get; set; }
    }
}
