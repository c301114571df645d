/*
 * Carries an optional user email; the empty constructor leaves it null.
 */
namespace JalbeRa.Definitions.Models
{
    public class PassModel
    {
        public PassModel()
        {
        }

        public PassModel(string? userEmail)
        {
            UserEmail = userEmail;
        }

        public string? UserEmail { get; set; }
    }
}
