/*
 * Pairs a variation category with a CodiceOrderman string in two settable properties.
 */
namespace Due.OrderMan.DAL {
	public class Due_CategoriaVariazioniOrderman {
		public zennoLia.categoriaVariazioni Categoria {
			get;
			set;
		}

		public string CodiceOrderman {
			get;
			set;
		}

		public Due_CategoriaVariazioniOrderman() { }
	}
}
