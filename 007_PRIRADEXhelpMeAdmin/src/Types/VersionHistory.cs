/*
 * Base class for an ordered list of versions that derived classes fill in LoadVersionHistory. The
 * base constructor calls it before any derived constructor body runs.
 */
using System;
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    abstract class VersionHistory
    {
        private readonly LinkedList<Version> _versionHistory;

        protected abstract void LoadVersionHistory();

        public VersionHistory()
        {
            _versionHistory = new LinkedList<Version>();
            LoadVersionHistory();
        }

        /// <summary>
        /// Requires at least one loaded version; an empty list has no last node.
        /// </summary>
        public Version LatestVersion => _versionHistory.Last.Value;

        public Version NextVersion(Version currentVersion, bool considerBuildVersionPart = false)
        {
            // Returns the version after the first match, or null when there is no match or the
            // match is the newest. It requires a non-empty list.
            for (LinkedListNode<Version> element = _versionHistory.First; element.Next != null; element = element.Next)
            {
                if (element.Value.CompareWith(currentVersion, considerBuildVersionPart) == 0)
                    return element.Next.Value;
            }

            return null;
        }

        public void AddVersion(Version version)
        {
            // Inserts at the front, so LoadVersionHistory must add versions from newest to oldest
            // to keep the oldest first.
            _versionHistory.AddFirst(version);
        }
    }
}
