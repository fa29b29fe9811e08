using System.IO;
using System.Linq;

namespace PRIRADEX.aws.SkinDesigner.Extensions
{
    public static class StringExtensions
    {
        /// <summary>
        /// True when the text consists of digits only.
        /// </summary>
        public static bool IsNumber(this string text) => !string.IsNullOrEmpty(text) && text.All(char.IsDigit);

        /// <summary>
        /// Resource ids may hold letters, digits, '-' and '_' only.
        /// </summary>
        public static bool ContainsSpecialCharactersOrWhitespaces(this string text) =>
            text != null && text.Any(c => !(char.IsLetterOrDigit(c) || c == '-' || c == '_'));

        /// <summary>
        /// Drops the characters a file name may not hold, and whitespace.
        /// </summary>
        public static string FilterInvalidNameCharacters(this string text) =>
            new string(text.Where(c => !Path.GetInvalidFileNameChars().Contains(c) && !char.IsWhiteSpace(c)).ToArray());
    }
}
