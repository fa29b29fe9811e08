/// <summary>
/// Returned by IDataProvider.IsValidDataSourceVersion; declared in the global namespace, outside
/// any namespace block.
/// </summary>
public enum VersionComparison
{
    Equal,
    GreaterThan,
    LessThan
}
