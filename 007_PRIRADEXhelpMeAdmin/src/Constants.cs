namespace PRIRADEX.helpMe.Admin
{
     /// <summary>
     /// Shared constants for the administration tool.
     /// </summary>
     public static class Constants
    {
        /// <summary>
        /// Number of search results when searching for attributes in Active Directory.
        /// </summary>
        public const int ATTRIBUTE_SEARCH_SIZE_LIMIT = 100;
    }
}
