namespace Due.OrderMan.Max.Implementors.Rendering
{
	/// <summary>
	/// Handles an event of the antenna: the original event arguments, the event key and whether it reports an error.
	/// </summary>
	public delegate void ExecuteEventFunctionDelegate(object originalEventArgs, string eventKey, bool isError);
}

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli
{
	/// <summary>
	/// Which table selector the room selector list is bound to (setting SalaSelectorBinding).
	/// </summary>
	public enum RalvaRioSalaSelectorBinding
	{
		None = 0,
		TavoliList = 1,
		TavoliGrid = 2,
	}
}

namespace Due.OrderMan.Max.Implementors.Rendering.ContiSeparati
{
	/// <summary>
	/// Which price a split-bill row shows (setting PriceMode): the unit price or the row total.
	/// </summary>
	public enum PriceMode_tp
	{
		Unit = 0,
		Total = 1,
	}
}
