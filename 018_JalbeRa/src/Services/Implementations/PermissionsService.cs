namespace JalbeRa.Services.Implementations
{
    public class PermissionsService : IPermissionsService
    {
        /// <summary>
        /// Plain flag; callers set and clear it themselves.
        /// </summary>
        public bool IsRequestingPermission { get; set; }
    }
}
