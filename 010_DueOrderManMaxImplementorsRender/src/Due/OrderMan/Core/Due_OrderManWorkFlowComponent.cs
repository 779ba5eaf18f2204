using System;
using log4net;
using Due.Sys;
using Due.OrderMan.Max.Implementors;
using Due.Utils;
using Due.Data;

namespace Due.OrderMan.Core
{
	/// <summary>
	/// Base class component that can be used to fast and easly wrap EasyPOS functionalities. Concepts like DAL and Localizable are provided. This class can be used as a foundation for a workflow comp.
	/// </summary>
	public abstract class Due_OrderManWorkFlowComponent : Due_OrderManComponent, Due_IInitialize
	{
		private static readonly log4net.ILog _log = LogManager.GetLogger(typeof(Due_OrderManWorkFlowComponent));

		private Due_IOrderManCommand _feedbackHandler;
		private Due_IOrderManCommand _renderingEngine;
		private Due_IOrderManCommand _loader;

		private Due_IOrderManWorkFlowComponentConfiguration _commandsConfig;

		#region Constructors
		
		protected Due_OrderManWorkFlowComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
			: base()
		{
			// SET PROP
			CommandsConfig = commandsConfig;
		}

		#endregion // Constructors

		#region Due_IInitialize Members

		public void Initialize()
		{
			// EXECUTE INTERNAL INIZIALIZATION
			InitializeInternal();
		}

		protected virtual void InitializeInternal()
		{
			// GET COMMAND 
			Loader = GetCommand("Loader", CommandsConfig.LoaderClass);
			RenderingEngine = GetCommand("RenderingEngine", CommandsConfig.RendererClass);
			FeedbackHandler = GetCommand("FeedbackHandler", CommandsConfig.EventsHandlerClass);
		}

		private Due_IOrderManCommand GetCommand(string itemKey, string className)
		{
			// GET/CHECK TYPE NAME
			if (!Due_StringUtils.HasContent(className))
			{
				_log.Debug(itemKey + " not specified for " + this);

				return null;
			}

			if (!Due_StringUtils.HasContent(className))
			{
				throw new InvalidOperationException("Cannot resolve a '" + itemKey + "'  component without a valid class fullname");
			}

			// GET TYPE
			Type commandType = Due_ReflectionUtils.GetType(className, true, false, false, false, false);

			if (commandType == null)
			{
				throw new InvalidOperationException("Cannot resolve the '" + itemKey + "' type '" + className + "'");
			}

			// CREATE TYPE INSTANCE
			object instanceCommand = Activator.CreateInstance(commandType);

			return (Due_IOrderManCommand)instanceCommand;
		}

		#endregion //Due_IInitialize Members

		#region IDue_OrderManWorkFlowComponent Members

		/// <summary>
		/// Executes the Loader phase
		/// </summary>
		/// <param name="device"></param>
		public virtual bool Load(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			// DO WE NEED TO CALL A BASE COMMAND?
			if (Loader == null)
			{
				return false;
			}

			// Call the load
			return Loader.Execute(device, msg, parameters);
		}

		/// <summary>
		/// Executes the render phase
		/// </summary>
		/// <param name="device"></param>
		public virtual bool Render(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			// DO WE NEED TO CALL A BASE COMMAND?
			if (RenderingEngine == null)
			{
				return false;
			}

			// Call the renderer
			return RenderingEngine.Execute(device, msg, parameters);
		}
		/// <summary>
		/// Executes the Feedback handler
		/// </summary>
		/// <returns></returns>
		public virtual bool HandleFeedback(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			// DO WE NEED TO CALL A BASE COMMAND?
			if (FeedbackHandler == null)
			{
				return false;
			}

			// Handle the input
			return FeedbackHandler.Execute(device, msg, parameters);
		}

		#endregion // IDue_OrderManWorkFlowComponent Members

		#region Accessors

		public Due_IOrderManCommand Loader
		{
			get
			{
				return _loader;
			}
			protected set
			{
				_loader = value;
			}
		}

		public Due_IOrderManCommand RenderingEngine
		{
			get
			{
				return _renderingEngine;
			}
			protected set
			{
				_renderingEngine = value;
			}
		}

		public Due_IOrderManCommand FeedbackHandler
		{
			get
			{
				return _feedbackHandler;
			}
			protected set
			{
				_feedbackHandler = value;
			}
		}
	
		public Due_IOrderManWorkFlowComponentConfiguration CommandsConfig
		{
			get 
			{
				return _commandsConfig;
			}
			private set
			{
				if (value == null)
				{
					throw new ArgumentNullException("value", "Cannot configure '" + this + "' using a null commands configuration");
				}

				_commandsConfig = value;
			}
		}

		#endregion // Accessors


		#region IDue_ToString Members

		public override string ToString()
		{
			return "Workflow component " + GetType().Name;
		}

		#endregion
	} // EOC

	public sealed class Due_OrderManMacroOwnersList : System.Collections.Generic.List<Due_OrderManMacroOwner>
	{ 
	
	} // EOF

	/// <summary>
	/// Due_OrderManWorkFlowComponentsList.
	/// Chained list.
	/// </summary>
	public sealed class Due_OrderManWorkFlowComponentsList :
		System.Collections.Generic.List<System.Collections.Generic.KeyValuePair<string, Due_OrderManWorkFlowComponent>>
	{
		#region Public Accessors

		/// <summary>
		/// Gets the comp.
		/// </summary>
		public Due_OrderManWorkFlowComponent this[string key]
		{
			get
			{
				foreach (System.Collections.Generic.KeyValuePair<string, Due_OrderManWorkFlowComponent> kv in this)
				{
					if (kv.Key == key)
					{
						return kv.Value;
					}
				}


				return null;
			}
		} 

		#endregion // Public Accessors

	} // EOC

} // EON
