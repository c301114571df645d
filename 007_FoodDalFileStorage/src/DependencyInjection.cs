/*
 * Registers the SQLite service and the five repository implementations with the MAUI
 * DependencyService; Get returns one shared instance by default, so every repository receives the
 * same SQLiteService and connection.
 */
using Food.Dal.FileStorage.Repositories.Implementations;
using Food.Dal.FileStorage.SQLite;
using Food.Definitions.Repositories;
using Microsoft.Maui.Controls;

namespace Food.Dal.FileStorage;

public static class DependencyInjection
{
	public static void Inject()
	{
		// Must be registered before any repository is resolved, since every repository constructor
		// calls GetDatabase.
		DependencyService.Register<ISQLiteService, SQLiteService>();
		DependencyService.Register<IUserSettingsRepository, UserSettingsRepository>();
		DependencyService.Register<IUserRepository, UserRepository>();
		DependencyService.Register<IAppSettingsRepository, AppSettingsRepository>();
		DependencyService.Register<IBiometricUserRepository, BiometricUserRepository>();
		DependencyService.Register<IFeatureTogglesRepository, FeatureTogglesRepository>();
	}
}
