using System;

namespace PRIRADEX.helpMe.Admin.Extensions
{
    public static class VersionExtensions
    {
        /// <summary>
        /// Compares major and minor (and the build part when asked; a missing part counts as 0) with another version.
        /// </summary>
        public static VersionComparison CompareWith(this Version version, Version other, bool considerBuildVersionPart = false)
        {
            var result = version.Major.CompareTo(other.Major);
            if (result == 0) result = version.Minor.CompareTo(other.Minor);
            if (result == 0 && considerBuildVersionPart) result = Math.Max(version.Build, 0).CompareTo(Math.Max(other.Build, 0));
            return result == 0 ? VersionComparison.Equal : result > 0 ? VersionComparison.GreaterThan : VersionComparison.LessThan;
        }

        public static string GetDateAndTimeString(this DateTime dateTime)
        {
            return dateTime.ToString("g");
        }
    }
}
