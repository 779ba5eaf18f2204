namespace Due.OrderMan.Max.Implementors.Rendering
{
	// Codes of the MAX handheld display protocol used by the keyboards (same values the other keyboards write as numbers).

	public enum enu_FONT_COLOR { CL_WHITE = 0, CL_BLACK = 1 }
	public enum enu_BACKGROUND_COLOR { CL_WHITE = 0 }
	public enum enu_FONT_TYPE { FT_INCLUSIVE = 1 }
	public enum enu_HEIGHT_MULTIPLIER { HM_0 = 0 }
	public enum enu_WIDTH_MULTIPLIER { WM_0 = 0 }
	public enum enu_BLINK { BLINK_ON = 0 }
	public enum enu_WRAPPING { WRAPPING_OFF = 0 }
	public enum enu_EXIT_KEYS { KEY_OK = 17 }
	public enum enu_POLY_LINES_COLOR { cl_Black = 1 }
	public enum enu_SPECIAL_KEYS { KEY_BACK = 254, KEY_CLEAR = 255 }
	public enum enu_TYPE_BUTTON { BUT_EXIT = 16 }

	/// <summary>Key codes the handheld's keyboard sends.</summary>
	public enum KeyboardCode { Ok = 17, Back = 254, Clear = 255 }
}
