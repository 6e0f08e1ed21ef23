/*
 * Holds TWAIN codes as public int constants, grouped as capability IDs, messages, item types, file
 * formats and units. Nothing here is computed or changes at run time.
 */
namespace TwainSample
{
	/// <summary>
	/// The TWAIN values FormMain names, with the TWAIN specification's numbers.
	/// </summary>
	public class TwainConstants
	{
		public const int STATUS_SUCCESS = 0;

		// Capabilities
		public const int CAP_SUPPORTEDCAPS = 0x1005;
		public const int CAP_AUTOFEED = 0x1007;
		public const int ICAP_UNITS = 0x0102;
		public const int ICAP_IMAGEFILEFORMAT = 0x110C;

		// Messages
		public const int MSG_GET = 0x0001;
		public const int MSG_GETCURRENT = 0x0002;
		public const int MSG_GETDEFAULT = 0x0003;
		public const int MSG_SET = 0x0006;
		public const int MSG_RESET = 0x0007;

		// Item types
		public const int TW_INT16 = 1;
		public const int TW_INT32 = 2;
		public const int TW_UINT8 = 3;
		public const int TW_UINT16 = 4;
		public const int TW_UINT32 = 5;
		public const int TW_BOOL = 6;
		public const int TW_FIX32 = 7;
		public const int TW_FRAME = 8;
		public const int TW_STR32 = 9;
		public const int TW_STR64 = 0xa;
		public const int TW_STR128 = 0xb;
		public const int TW_STR255 = 0xc;
		public const int TW_STR1024 = 0xd;

		// File formats
		public const int TWFF_TIFF = 0;
		public const int TWFF_BMP = 2;
		public const int TWFF_JPEG = 4;
		public const int TWFF_TIFFMULTI = 6;
		public const int TWFF_PNG = 7;

		// Units
		public const int TWUN_INCHES = 0;
		public const int TWUN_CENTIMETERS = 1;
		public const int TWUN_PICAS = 2;
		public const int TWUN_POINTS = 3;
		public const int TWUN_TWIPS = 4;
		public const int TWUN_PIXELS = 5;
	}
}
