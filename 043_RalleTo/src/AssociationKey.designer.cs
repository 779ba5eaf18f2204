namespace RalleTo {
	using System.Data.Linq;
	using System.Data.Linq.Mapping;
	using System.Data;
	using System.Linq.Expressions;
	using System.ComponentModel;
	using System;

	[global::System.Data.Linq.Mapping.TableAttribute(Name="dbo.AssociationKey")]
	public partial class AssociationKey : INotifyPropertyChanging, INotifyPropertyChanged
	{
		private static PropertyChangingEventArgs emptyChangingEventArgs = new PropertyChangingEventArgs(String.Empty);
		
		private string _Entity;
		
		private int _LocalKey;
		
		private int _RemoteKey;

    #region Extensibility Method Definitions
		partial void OnCreated();
		partial void OnEntityChanging(string value);
		partial void OnEntityChanged();
		partial void OnLocalKeyChanging(int value);
		partial void OnLocalKeyChanged();
		partial void OnRemoteKeyChanging(int value);
		partial void OnRemoteKeyChanged();
    #endregion

    #region Construttori

		public AssociationKey()
		{
			OnCreated();
		}

    #endregion
		
		[global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_Entity", DbType="VarChar(50) NOT NULL", CanBeNull=false, IsPrimaryKey=true)]
		public string Entity
		{
			get
			{
				return this._Entity;
			}
			set
			{
				if ((this._Entity != value))
				{
					this.OnEntityChanging(value);
					this.SendPropertyChanging();
					this._Entity = value;
					this.SendPropertyChanged("Entity");
					this.OnEntityChanged();
				}
			}
		}

  	#region Colonne
		[global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_LocalKey", DbType="Int NOT NULL", IsPrimaryKey=true)]
		public int LocalKey
		{
			get
			{
				return this._LocalKey;
			}
			set
			{
				if ((this._LocalKey != value))
				{
					this.OnLocalKeyChanging(value);
					this.SendPropertyChanging();
					this._LocalKey = value;
					this.SendPropertyChanged("LocalKey");
					this.OnLocalKeyChanged();
				}
			}
		}
		
		[global::System.Data.Linq.Mapping.ColumnAttribute(Storage="_RemoteKey", DbType="Int NOT NULL")]
		public int RemoteKey
		{
			get
			{
				return this._RemoteKey;
			}
			set
			{
				if ((this._RemoteKey != value))
				{
					this.OnRemoteKeyChanging(value);
					this.SendPropertyChanging();
					this._RemoteKey = value;
					this.SendPropertyChanged("RemoteKey");
					this.OnRemoteKeyChanged();
				}
			}
		}
    #endregion Colonne

		public event PropertyChangingEventHandler PropertyChanging;
		
		public event PropertyChangedEventHandler PropertyChanged;
		
		protected virtual void SendPropertyChanging()
		{
			if ((this.PropertyChanging != null))
			{
				this.PropertyChanging(this, emptyChangingEventArgs);
			}
		}
		
		protected virtual void SendPropertyChanged(String propertyName)
		{
			if ((this.PropertyChanged != null))
			{
				this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
			}
		}
	}
}
#pragma warning restore 1591
