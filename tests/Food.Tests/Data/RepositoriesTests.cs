/*
 * Checks the SQLite repositories, registered by Food.Dal.FileStorage's DependencyInjection,
 * against a database file inside a temporary folder that does not exist yet. The nested Storage
 * class gives the repositories the file path through IAppConfigsService and is registered before
 * they are injected. Dispose closes the database first, so the file is not held open when the
 * folder is deleted.
 */
using Food.Dal.FileStorage.SQLite;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Biometric;
using Food.Definitions.Models.FeatureToggles;
using Food.Definitions.Repositories;
using Food.Services.AppConfigs;
using Food.Tests.Resources;
using LanguageEnum = JalbeRa.Definitions.Enums.LanguageEnum;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Data;

/// <summary>
/// The repositories of 007 on SQLite, as 007's DependencyInjection registers them, in a database
/// file whose folder does not exist yet (as on a new machine).
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class RepositoriesTests : IDisposable
{
    /// <summary>
    /// A new GUID folder for each test instance, so runs never share a database.
    /// </summary>
    private readonly string _path = Path.Combine(Path.GetTempPath(), $"food-tests-{Guid.NewGuid():N}", "SQLite.db3");

    public RepositoriesTests()
    {
        DataTestServices.Register(new Uri("http://127.0.0.1:5080/"));
        DependencyService.RegisterSingleton<IAppConfigsService>(new Storage(_path));
        Food.Dal.FileStorage.DependencyInjection.Inject();
    }

    public void Dispose()
    {
        // Wait blocks because Dispose is synchronous.
        DependencyService.Get<ISQLiteService>().GetDatabase(_path).CloseAsync().Wait();
        Directory.Delete(Path.GetDirectoryName(_path)!, true);
    }

    private static T Get<T>() where T : class => DependencyService.Get<T>();

    [Fact]
    public async Task User_OnlyTheLastSavedIsKept_AndDeletingLeavesAnEmptyUser()
    {
        var users = Get<IUserRepository>();

        await users.SaveAsync(new UserModel { Id = "1", AccessToken = "token", PreferredStoreId = 6140 });
        await users.SaveAsync(new UserModel { Id = "2", FirstName = "Marie", PreferredStoreId = 6141, LoyaltyProgram = LoyaltyProgramEnum.Dortevik, AuthenticationType = AuthenticationType.Password });
        var user = await users.GetAsync();

        // The second save replaces the whole user. AccessToken is null because only the first save
        // set it.
        Assert.Equal(("2", "Marie", (long?)6141, (string?)null), (user.Id, user.FirstName, user.PreferredStoreId, user.AccessToken));
        Assert.Equal((LoyaltyProgramEnum.Dortevik, AuthenticationType.Password), (user.LoyaltyProgram, user.AuthenticationType));
        await users.DeleteAsync();
        // After deleting, GetAsync still returns a user, but with a null Id.
        Assert.Null((await users.GetAsync()).Id);
    }

    [Fact]
    public async Task BiometricUser_SavedAgainIsUpdated_AndDeletedIsGone()
    {
        var biometricUsers = Get<IBiometricUserRepository>();

        await biometricUsers.SaveAsync(new BiometricUserModel { Id = "u1", FirstName = "Marie" });
        // Saving Id "u1" again updates that row. "u2" stays separate and is untouched by the later
        // delete.
        await biometricUsers.SaveAsync(new BiometricUserModel { Id = "u1", FirstName = "Marie", RefusedOnce = true });
        await biometricUsers.SaveAsync(new BiometricUserModel { Id = "u2", FirstName = "Paul" });

        Assert.True((await biometricUsers.GetAsync("u1"))!.RefusedOnce);
        await biometricUsers.DeleteAsync("u1");
        Assert.Null(await biometricUsers.GetAsync("u1"));
        Assert.Equal("Paul", (await biometricUsers.GetAsync("u2"))!.FirstName);
    }

    [Fact]
    public async Task Settings_UnsetIsNull_AndTheLastValueSavedIsRead()
    {
        var appSettings = Get<IAppSettingsRepository>();
        var userSettings = Get<IUserSettingsRepository>();
        var toggles = Get<IFeatureTogglesRepository>();
        var userId = Guid.NewGuid();

        Assert.Null(await appSettings.GetAsync(BoolAppSettingEnum.Onboarding_Seen));
        await appSettings.SetAsync(BoolAppSettingEnum.Onboarding_Seen);
        // The later save with false wins over the earlier call made with the default value.
        await appSettings.SetAsync(BoolAppSettingEnum.Onboarding_Seen, false);
        Assert.False(await appSettings.GetAsync(BoolAppSettingEnum.Onboarding_Seen));

        Assert.Null(await userSettings.GetUserSettingsAsync(userId));
        await userSettings.SaveUserSettingsAsync(new UserSettingsModel { UserId = userId, Language = LanguageEnum.English });
        await userSettings.SaveUserSettingsAsync(new UserSettingsModel { UserId = userId, Language = LanguageEnum.French });
        Assert.Equal(LanguageEnum.French, (await userSettings.GetUserSettingsAsync(userId))!.Language);

        await toggles.SaveFeatureTogglesAsync(new FeatureTogglesModel { Key = "EnableEcomm", Value = true });
        await toggles.SaveFeatureTogglesAsync(new FeatureTogglesModel { Key = "EnableEcomm", Value = false });
        await toggles.SaveFeatureTogglesAsync(new FeatureTogglesModel { Key = "EnableAds", Value = true });
        // The toggles are sorted by key because the read order is not asserted. Saving EnableEcomm
        // twice leaves one entry holding the last value.
        Assert.Equal([("EnableAds", true), ("EnableEcomm", false)], (await toggles.GetFeatureTogglesAsync()).Select(x => (x.Key, x.Value)).OrderBy(x => x.Key));
    }

    private class Storage(string path) : IAppConfigsService
    {
        /// <summary>
        /// Only the SQLite path comes from the test; the other members return fixed values.
        /// </summary>
        public FoodStoreEnum StoreType => FoodStoreEnum.BranoZo;
        public string StoreURL => "";
        public string SQLiteConnectionStringPath => path;
        public string TextResourcePathSuffix => "_BranoZo";
        public string UtmSource => "";
        public string UserAgent => "";
        public string DeepLinkDomainHost => "";
    }
}
