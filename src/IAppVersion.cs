namespace Inventory
{
    /// <summary>
    /// App version, build and device language, registered by the platform head in DependencyService.
    /// </summary>
    public interface IAppVersion
    {
        string GetVersion();
        string GetBuild();
        string Language();
    }
}
