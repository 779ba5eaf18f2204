using Due.OrderMan.Core;

namespace Due.OrderMan.Max
{
	/// <summary>
	/// The drawing primitives of a MAX handheld display used by the rendering engines.
	/// </summary>
	public interface Due_IOrderManMaxDisplay
	{
		void PrintOEM(string str);
		void FontProp(Due_OrderManDevice device, int mode1, int mode2, int mode3);
		void InverseOn(Due_OrderManDevice device);
		void InverseOff(Due_OrderManDevice device);
	}
}
