namespace Inventory
{
    /// <summary>
    /// Platform file services, registered by the platform head in DependencyService.
    /// ExportFile saves a user export and sends InventoryExportedMessage when it is done.
    /// </summary>
    public interface IFileHelper
    {
        string GetLocalDBFilePath(string filename);
        void CopyDatabaseFromBundle(string filename);
        string ReadFromFile(string path);
        void ExportFile(string filename, string contents);
        bool HasCamera();
    }
}
