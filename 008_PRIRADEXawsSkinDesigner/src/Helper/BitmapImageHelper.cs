/*
 * Loads a file into a BitmapImage with OnLoad caching, so decoding finishes in EndInit before the
 * stream closes; null or empty paths return null.
 */
using System.Windows.Media.Imaging;
using System.IO;

namespace PRIRADEX.aws.SkinDesigner.Helper;

public static class BitmapImageHelper
{
	public static BitmapImage GenerateBitmapImage(string? path)
	{
		if (string.IsNullOrEmpty(path))
		{
			return null;
		}

		var bitmapImage = new BitmapImage();

		using var stream = File.OpenRead(path);
		bitmapImage.BeginInit();
		bitmapImage.CacheOption = BitmapCacheOption.OnLoad;
		bitmapImage.StreamSource = stream;
		bitmapImage.EndInit();
		stream.Close();

		return bitmapImage;
	}
}
