namespace PRIRADEX.aws.SkinDesigner.Skin.Versioning
{
    /// <summary>
    /// Result of <see cref="SkinFileVersion.CompareTo"/>: how this version relates to the given one.
    /// </summary>
    public enum VersionComparison
    {
        Equal,
        LessThan,
        GreaterThan
    }
}
