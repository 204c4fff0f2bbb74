/*
 * Maps an image's raw format GUID to the matching decoder's MIME type, caching each result, misses
 * included, in a static dictionary so repeated formats skip the codec scan.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;

namespace Extensions {

public static class ImageExtensions {

static Dictionary<Guid, string> guid_cache = new Dictionary<Guid, string>();

public static string GetMimeType(this Image me) {
	var guid = me.RawFormat.Guid;
	if (guid_cache.ContainsKey(guid))
		return guid_cache[guid];
	foreach (var info in ImageCodecInfo.GetImageDecoders()) {
		if (info.FormatID == guid) {
			guid_cache.Add(guid, info.MimeType);
			return info.MimeType;
		}
	}
	guid_cache.Add(guid, "image/unknown");
	return "image/unknown";
}

}

} // namespace
