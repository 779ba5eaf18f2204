/*
 * Exposes an extra expense amount and its written motivation, both as properties and as get/set
 * method pairs whose setters return bool.
 */
namespace FenreTix.Classes.Business {
	public interface MITEBEX_IHasExtraExpenses
	{
		float ExtraExpenses { get; set; }
		string ExtraExpensesMotivation { get; set; }
		float getExtraExpensesValue();
		bool setExtraExpensesValue(float val);
		string getExtraExpensesMotivation();
		bool setExtraExpensesMotivation(string val);
	}
}
