using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace PRIRADEX.aws.SkinDesigner.Skin.Versioning
{
    /// <summary>
    /// A class that holds the PRIRADEX xml file version number.
    /// </summary>
    public class SkinFileVersion
    {
        /// <summary>
        /// LinkedList holding whole version history and increasing over time.
        /// </summary>
        private static readonly LinkedList<SkinFileVersion> _versionHistory = new LinkedList<SkinFileVersion>();

        /// <summary>
        /// Major part of the version number.
        /// </summary>
        public int Major { get; }
        /// <summary>
        /// Minor part of the version number.
        /// </summary>
        public int Minor { get; }
        /// <summary>
        /// Build part of the version number.
        /// </summary>
        public int Build { get; }
        /// <summary>
        /// Revision part of the versionnumber.
        /// </summary>
        public int Revision { get; }

        /// <summary>
        /// Runs once before first use of the class, so the history is filled before any
        /// LatestVersion or IsFooterPossiblyInBackground call.
        /// </summary>
        static SkinFileVersion()
        {
            // EVERY TIME NEW VERSION IS RELEASED, NEW SkinFileVersion MUST BE ADDED !!!
            AddVersion(new SkinFileVersion(1, 4, 0, 6));
            // Order matters: LatestVersion returns the last entry added, so each new version must
            // be appended after all older ones.
            AddVersion(new SkinFileVersion(1, 5, 0, 7));
            AddVersion(new SkinFileVersion(1, 6, 0, 8));
            AddVersion(new SkinFileVersion(1, 7, 0, 9));
        }

        /// <summary>
        /// Constructs a new SkinFileVersion instance using the supplied version as an argument.
        /// </summary>
        /// <param name="version">The version in a string format. Must be in version 'x.x.x.x' format.</param>
        public SkinFileVersion(string version)
        {
            Match match = Regex.Match(version, @"(?<Major>\d+)\.(?<Minor>\d+)\.(?<Build>\d+)\.(?<Revision>\d+)");

            if (match.Success) 
            {
                // Each group holds only digits, but a group too long for an int makes int.Parse
                // throw an OverflowException instead of the ArgumentException below.
                Major = int.Parse(match.Groups["Major"].Value);
                Minor = int.Parse(match.Groups["Minor"].Value);
                Build = int.Parse(match.Groups["Build"].Value);
                Revision = int.Parse(match.Groups["Revision"].Value);
            }
            else
            {
                // Only a string without four dot-separated numbers reaches here; a null string
                // throws from Regex.Match before this check.
                throw new ArgumentException($"Invalid xml file version. Must be in format 'x.x.x.x'.");
            }            
        }

        /// <summary>
        /// Constructs a new SkinFileVersion instance using the supplied version numbers as arguments.
        /// </summary>
        /// <param name="major">Major part of the version.</param>
        /// <param name="minor">Minor part of the version.</param>
        /// <param name="build">Build part of the version.</param>
        /// <param name="revision">Revision part of the version.</param>
        public SkinFileVersion(int major, int minor, int build, int revision)
        {
            Major = major;
            Minor = minor;
            Build = build;
            Revision = revision;
        }

        /// <summary>
        /// Compares the current version with a supplied version.
        /// </summary>
        /// <param name="version">The supplied version to comapare with.</param>
        /// <returns>Returns result of comparison: currentVersion [<|>|==] suppliedVersion. 
        /// So for example if supplied version is 7.9.15.4 and the current version is 7.2.14.38 function returns: VersionComparisson.LessThan.</returns>
        public VersionComparison CompareTo(SkinFileVersion version)
        {
            // The parts are checked from Revision up to Major, so a higher part decides only when
            // all parts above it are equal.
            if (this.Major == version.Major && this.Minor == version.Minor && this.Build == version.Build && this.Revision == version.Revision)
            {
                return VersionComparison.Equal;
            }
            else if (this.Major == version.Major && this.Minor == version.Minor && this.Build == version.Build && this.Revision > version.Revision)
            {
                return VersionComparison.GreaterThan;
            }
            else if (this.Major == version.Major && this.Minor == version.Minor && this.Build > version.Build)
            {
                return VersionComparison.GreaterThan;
            }
            else if (this.Major == version.Major && this.Minor > version.Minor)
            {
                return VersionComparison.GreaterThan;
            }
            if (this.Major > version.Major)
            {
                return VersionComparison.GreaterThan;
            }

            return VersionComparison.LessThan;
        }

        /// <summary>
        /// Returns the string representation of the current version.
        /// </summary>
        /// <returns>Current version in format 'x.x.x.x'.</returns>
        public override string ToString()
        {
            return string.Format("{0}.{1}.{2}.{3}", Major, Minor, Build, Revision);
        }

        /// <summary>
        /// Adds the SkinFileVersion to version history.
        /// </summary>
        /// <param name="version">The SkinFileVersion to add.</param>
        public static void AddVersion(SkinFileVersion version)
        {
            _versionHistory.AddLast(version);
        }

        /// <summary>
        /// Iterates through the version history and returns the latest version.
        /// </summary>
        /// <returns>Returns the latest SkinFileVersion</returns>
        public static SkinFileVersion LatestVersion()
        {
            // Throws InvalidOperationException if the history is empty; the static constructor
            // always adds entries first.
            return _versionHistory.Last();
        }

        public bool IsFooterPossiblyInBackground()
        {
            // since actual version ("1.4.0.6") has no footer element (and fullscreen element),
            // we need to determine if older version's fullscreen element may lay in background or near background
            SkinFileVersion _actualVersion = _versionHistory.FirstOrDefault(skinVersion => skinVersion.ToString().Equals("1.4.0.6"));
            if (this.Major == _actualVersion.Major && this.Minor < _actualVersion.Minor)
            {
                return true;
            }

            return false;
        }
    }
}
