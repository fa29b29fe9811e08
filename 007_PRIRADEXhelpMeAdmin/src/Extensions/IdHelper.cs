using System.Collections.Generic;
using System.Linq;

namespace PRIRADEX.helpMe.Admin.Extensions
{
    public static class IdHelper
    {
        /// <summary>
        /// The id itself when unused, else the id followed by the lowest number that makes it unused.
        /// </summary>
        public static string GenerateUnusedId(string id, IEnumerable<string> usedIds)
        {
            var used = new HashSet<string>(usedIds ?? Enumerable.Empty<string>());
            var candidate = id;
            for (var number = 1; used.Contains(candidate); number++)
            {
                candidate = id + number;
            }
            return candidate;
        }
    }
}
