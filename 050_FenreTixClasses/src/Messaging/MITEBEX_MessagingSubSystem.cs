/*
 * Runs outbound messaging: a message is rendered by an XSLT transform from a template, wrapped in
 * a tracking event, then either skipped (simulation), sent synchronously by the subclass, or
 * queued for a timer-driven spooler, and finally persisted to an optional repository. The queue,
 * the timer and the counters are shared between callers and timer callbacks, so queue access and
 * timer start/stop go through _syncRoot. The spooler timer exists only while work is pending:
 * EnqueueMessage starts it, and a tick that finds the queue empty disposes it. Subclasses supply
 * the transport (CreateMessageItem, SendMessageItemSync/Async) and decide through CanSend whether
 * queued items may leave.
 */
using System;
using System.Text;
using System.Threading;
using System.Xml;
using System.Xml.Xsl;
using System.Collections.Generic;
using System.IO;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Xml;
using FenreTix.Classes.DesignPatterns.Observer;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Events;
using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Business;
using FenreTix.Classes.MetaData;
using log4net;

namespace FenreTix.Classes.Messaging
{
	public abstract class MITEBEX_MessagingSubSystem : MITEBEX_Service, MITEBEX_IObserverNotificationDispatcher, MITEBEX_ISpooler
	{
		private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(MITEBEX_MessagingSubSystem));
		/// <summary>
		/// Holds tracking events waiting for the spooler; each tick takes at most one, so items
		/// leave in FIFO order, one per interval.
		/// </summary>
		private readonly Queue<MITEBEX_Event> _queue = new Queue<MITEBEX_Event>();
		private const string _spoolerWaitTimeMilliSecondsTagName = "spoolerWaitTimeMilliSeconds";
		private int _totalMessagesSent = 0;
		private int _totalMessagesQueued = 0;
		protected int _totalMessagesErrors = 0;
		private DateTime _spoolerLastStartTime = DateTime.MinValue;
		private DateTime _spoolerLastStopTime = DateTime.MinValue;
		/// <summary>
		/// Read when the timer is created, so a change takes effect only at the next StartSpooler;
		/// FromXmlNode writes this field directly and bypasses the property setter.
		/// </summary>
		private int _spoolerWaitTimeMilliSeconds = 1500; // 1.5s
		/// <summary>
		/// Non-null exactly while the spooler is active; SpoolerEnabled and the start/stop guards
		/// rely on this.
		/// </summary>
		private System.Threading.Timer _spooler = null;
		private readonly object _syncRoot = new object();

		protected MITEBEX_IDAL _repositoryDataSource;	

		public event EventHandler<MITEBEX_Event> MessageSent;
		public event EventHandler<MITEBEX_Event> MessageError;
		public event EventHandler<MITEBEX_Event> MessageSending;
		public event EventHandler<MITEBEX_Event> MessageEnqueued;
		public event EventHandler<MITEBEX_Event> MessageEnqueuing;
		public event EventHandler SpoolerStarted;
		public event EventHandler SpoolerStopped;
		public event EventHandler<MITEBEX_EventArgs<Exception>> SpoolerStartError;

		/// <summary>
		/// Template and style sources are required, but storageDataSource may be null, in which
		/// case SaveMessageData only logs.
		/// </summary>
		protected MITEBEX_MessagingSubSystem (MITEBEX_IService o, MITEBEX_IDAL storageDataSource, MITEBEX_IDAL messageTemplatesSource, MITEBEX_IDAL messageTemplateStylesSource) : base (o)
		{
			if (messageTemplatesSource == null)
				throw new MITEBEX_ArgumentNullException(1251, "messageTemplatesSource", "Cannot initialize using a null Templates Data Source");
			if (messageTemplateStylesSource == null)
				throw new MITEBEX_ArgumentNullException(1252, "messageTemplateStylesSource", "Cannot initialize using a null Templates Styles Source");

			_repositoryDataSource = storageDataSource;
			MessageTemplatesSource = messageTemplatesSource;
			MessageTemplateStylesSource = messageTemplateStylesSource;
		}

		protected MITEBEX_IDAL RepositoryDataSource
		{
			get { return _repositoryDataSource; }
		}
		public MITEBEX_IDAL MessageTemplatesSource
		{
			get;
			set;
		}
		public MITEBEX_IDAL MessageTemplateStylesSource
		{
			get;
			set;
		}
		public int TotalMessagesSent
		{
			get { return _totalMessagesSent; }
		}
		public int TotalMessagesQueued
		{
			get { return _totalMessagesQueued; }
		}
		public int TotalMessagesErrors
		{
			get { return _totalMessagesErrors; }
		}
		public TimeSpan SpoolerLastActivityTimeSpan
		{
			// Before any start both times are DateTime.MinValue, so the span is zero; it reflects
			// the last completed run only once a stop follows the start.
			get { return _spoolerLastStopTime - _spoolerLastStartTime; }
		}
		public TimeSpan ExpectedRemainingTimeForDequeueCompletion
		{
			// Assumes one item per tick, e.g. 4 queued items × 1500 ms = 6000 ms, so 6 seconds.
			get { return TimeSpan.FromMilliseconds(SpoolerQueueSize * SpoolerWaitTimeMilliSeconds); }
		}
		public DateTime ExpectedDateTimeOfDequeueCompletion
		{
			get { return DateTime.Now.Add(ExpectedRemainingTimeForDequeueCompletion); }
		}
		public DateTime SpoolerLastStartTime
		{
			get { return _spoolerLastStartTime; }
		}
		public DateTime SpoolerLastStopTime
		{
			get { return _spoolerLastStopTime; }
		}
		public int SpoolerQueueSize
		{
			get { return _queue.Count; }
		}
		public bool SpoolerEnabled
		{
			get { return _spooler != null; }
		}
		public int SpoolerWaitTimeMilliSeconds
		{
			get { return _spoolerWaitTimeMilliSeconds; }
			set { _spoolerWaitTimeMilliSeconds = MITEBEX_Utils.SafeCastToInt32(value, 1000, 100, 30000); }
		}

		public abstract bool CanSend
		{
			get;
		}
		public override string Name
		{
			get { return "Messaging Sub System"; }
		}

		public override void SerializeIntoXmlNode(XmlNode parentNode)
		{
			base.SerializeIntoXmlNode(parentNode);
			SerializationProcessor.SerializeIntoXmlNode(parentNode, _spoolerWaitTimeMilliSeconds, _spoolerWaitTimeMilliSecondsTagName);
		}

		public override void FromXmlNode(XmlNode nodo)
		{
			if (nodo == null)
				throw new MITEBEX_ArgumentNullException(768, "nodo", "Unable to deserialize because the given xml node is null");
			base.FromXmlNode(nodo);
			try
			{
				_spoolerWaitTimeMilliSeconds = SerializationProcessor.FromParentXmlNode<int>(nodo, _spoolerWaitTimeMilliSeconds, _spoolerWaitTimeMilliSecondsTagName, 1500);
			}
			catch (Exception ext)
			{
				throw new MITEBEX_DeserializationException(1134, "Unable to initialize the messaging subsystem", ext);
			}
		}

		/// <summary>
		/// Counting, the enqueuing event, the enqueue and the timer start all happen under the
		/// lock, so a concurrent tick cannot see the queue empty and stop the timer between the
		/// enqueue and the start.
		/// </summary>
		protected void EnqueueMessage(MITEBEX_Event evt)
		{
			lock (_syncRoot)
			{
				_totalMessagesQueued++;
				OnMessageEnqueuing(evt);
				_queue.Enqueue(evt);
				OnMessageEnqueued(evt);
				StartSpooler();
			}
		}
		/// <summary>
		/// Pending events are dropped without MessageError or MessageSent being raised, and the
		/// counters are left as they are.
		/// </summary>
		public void ClearQueue()
		{
			lock (_syncRoot)
			{
				_queue.Clear();
				StopSpooler();
			}
		}

		/// <summary>
		/// Idempotent while a timer exists; the first tick fires after one wait interval and then
		/// repeats at the same period.
		/// </summary>
		public void StartSpooler()
		{
			if (_spooler != null)
				return;
			try
			{
				// Start the spooler
				_spooler = new System.Threading.Timer(SpoolerLoop, null, _spoolerWaitTimeMilliSeconds, _spoolerWaitTimeMilliSeconds);
				_spoolerLastStartTime = DateTime.Now;
				// Event sending
				OnSpoolerStarted();
			}
			catch (Exception ex)
			{
				// Someting will be wrong, reset the spooler
				StopSpooler();
				OnSpoolerStartError(ex);
			}
		}

		public void StopSpooler()
		{
			if (_spooler == null)
				return;
			try
			{
				// Stop the spooler
				_spooler.Change(Timeout.Infinite, Timeout.Infinite);
				_spooler.Dispose();
				_spooler = null;
				_spoolerLastStopTime = DateTime.Now;

				// Event sending
				OnSpoolerStopped();
			}
			catch (Exception ex)
			{
				// Update the spooler instance
				_spooler = null;
				// Save event
				_log.Error("Unable to stop the spooler", ex);
			}
		}

		/// <summary>
		/// Timer callbacks run on thread-pool threads and can overlap if a send lasts longer than
		/// the interval, which is why dequeue is locked and the sent/error counters use
		/// Interlocked.
		/// </summary>
		private void SpoolerLoop(object stateInfo)
		{
			// Stop the spooler if I've nothing more to send
			lock (_syncRoot)
			{
				// An empty queue ends the spooler; it restarts on the next EnqueueMessage.
				if (_queue.Count == 0)
				{
					StopSpooler();
					return;
				}
			}

			// If enabled send the emails awaiting
			if (CanSend)
			{
				MITEBEX_Event currentEvent = null;
				try
				{
					// Getting the first event from the inner queue
					lock (_syncRoot)
					{
						// Checked again because the lock was released: ClearQueue or an
						// overlapping tick may have emptied the queue in between.
						if (_queue.Count == 0)
							return;
						currentEvent = _queue.Dequeue();
					}

					// Save event
					_log.Info("Sending email with CodeString = " + currentEvent.Code);

					OnMessageSending(currentEvent);

					// Send using the facility specific method
					SendMessageItemAsync(currentEvent);
					// Sent here means SendMessageItemAsync returned without throwing; exceptions
					// from MessageSending or MessageSent handlers land in the catch below and
					// count as errors.
					OnMessageSent(currentEvent);

					// Save event
					_log.Info("Sent email with CodeString = " + currentEvent.Code);
				}
				catch (Exception exc)
				{
					// The failed event is already dequeued and is not put back, so the spooler
					// moves on to the next item.
					Interlocked.Increment(ref _totalMessagesErrors);
					// Save event
					_log.Error("Errore inatteso, l'invio dell'email è fallito. Lo spooler continuerà ad eseguire la coda di invio corrente. Tracker Event: " + MITEBEX_Utils.SafeCastToString(currentEvent), exc);
					// When an error occurs continue to spool
					OnMessageError(currentEvent);
				}
			}
			else
			{
				// The event stays queued and the timer keeps ticking, so the send is retried on
				// every tick until CanSend turns true.
				if (_log.IsDebugEnabled)
					_log.Debug("CanSend=false: Email not sent !");
				// Be patient...
			}
		}

		private void OnMessageEnqueued(MITEBEX_Event evt)
		{
			if (MessageEnqueued != null)
				MessageEnqueued(this, evt);
		}
		private void OnMessageError(MITEBEX_Event evt)
		{
			if (MessageError != null)
				MessageError(this, evt);
		}
		private void OnMessageEnqueuing(MITEBEX_Event evt)
		{
			if (MessageEnqueuing != null)
				MessageEnqueuing(this, evt);
		}
		private void OnMessageSent(MITEBEX_Event m)
		{
			// Counted before handlers run, so a handler that reads TotalMessagesSent already sees
			// this message included.
			Interlocked.Increment(ref _totalMessagesSent);
			if (MessageSent != null)
				MessageSent(this, m);
		}
		private void OnMessageSending(MITEBEX_Event m)
		{
			if (MessageSending != null)
				MessageSending(this, m);
		}
		private void OnSpoolerStarted()
		{
			if (SpoolerStarted != null)
				SpoolerStarted(this, null);
		}
		private void OnSpoolerStopped()
		{
			if (SpoolerStopped != null)
				SpoolerStopped(this, null);
		}
		private void OnSpoolerStartError(Exception exc)
		{
			if (SpoolerStartError != null)
				SpoolerStartError(this, new MITEBEX_EventArgs<Exception>(exc));
		}

		#region SendMessage

		public abstract void DispatchNotification(object sender, MITEBEX_ObserverNotificationEvent evt);

		protected string GetMessageContent(
			MITEBEX_IContact recipient,
			MITEBEX_MessageTemplate et,
			object info,
			MITEBEX_ICode messageCodeString,
			IDictionary<string, object> externalStylesheetArguments)
		{
			// Creating a full document
			XmlDocument doc = new XmlDocument();
			// The transform input is just an empty root element; all message data reaches the
			// stylesheet through the extension objects added below.
			doc.AppendChild(doc.CreateElement("DocumentRoot"));
			// Create the xslt transformer
			XslCompiledTransform transformer = et.GetStyleSheet(Identity); // Identity

			// Checking if the template loaded successfully !
			if (transformer == null)
				throw new MITEBEX_InvalidOperationException(1249, "The given message template '" + et + "' cannot provide a valid " + typeof(XslCompiledTransform));

			// Perform the Xslt transform using the xml contact and the mail templates
			StringBuilder sb = new StringBuilder();
			XmlWriterSettings nodeSettings = new XmlWriterSettings();
			nodeSettings.OmitXmlDeclaration = true;
			// Indented output only in debug mode; otherwise the body is written compact and
			// without an XML declaration.
			nodeSettings.Indent = DebugMode;
			XmlWriter xmlOutput = XmlWriter.Create(new StringWriter(sb), nodeSettings);

			// Getting default stylesheet parameters from custom implementations
			XsltArgumentList atl = GetMessageContentArgumentsList(recipient, info);
			// Parameters specific to the default implementation
			atl.AddExtensionObject("ext:MessageID", messageCodeString.Value);
			// The creation time is taken at render time, not when the message is later spooled or
			// sent.
			atl.AddExtensionObject("ext:MessageCreationDateTime", MITEBEX_Utils.GetRFC822Date(DateTime.Now));
			atl.AddExtensionObject("ext:MessageSender", Name);
			atl.AddExtensionObject("ext:MessageTemplateKey", et.Key);
			atl.AddExtensionObject("ext:DebugMode", DebugMode);
			// Injected parameters processed in the squence !
			if (externalStylesheetArguments != null)
			{
				// Keys act as extension namespace URIs; XsltArgumentList.AddExtensionObject throws
				// ArgumentException for a URI that is already registered (e.g. ext:User or
				// ext:MessageID) and ArgumentNullException for a null value.
				foreach (System.Collections.Generic.KeyValuePair<string, object> p in externalStylesheetArguments)
				{
					atl.AddExtensionObject(p.Key, p.Value);
				}
			}
			// Transform
			transformer.Transform(doc, atl, xmlOutput);

			return sb.ToString();
		}

		/// <summary>
		/// Overrides must return a list that does not yet use the ext:Message*, ext:DebugMode or
		/// injected keys, since GetMessageContent adds those afterwards; info is registered as an
		/// extension object, so it cannot be null.
		/// </summary>
		protected virtual XsltArgumentList GetMessageContentArgumentsList(
			MITEBEX_IContact recipient,
			object info)
		{
			// Creating a standard argument list
			XsltArgumentList atl = new XsltArgumentList();
			// Contact user
			atl.AddExtensionObject("ext:User", recipient);
			// Add the custom information xml node
			atl.AddExtensionObject("ext:Info", info);
			return atl;
		}
		/// <summary>
		/// Mutates and returns the same event; storing the built message in MetaData lets
		/// SendMessageItemSync/Async, which receive only the event, recover the message object.
		/// </summary>
		protected virtual MITEBEX_Event InsertMessageInfoIntoTrackerEvent(MITEBEX_Event trackingEvt, object message, MITEBEX_MessageTemplate template)
		{
			// Inserting the email sending time
			trackingEvt.ExtendedProperties["DateTimeTicks"] = DateTime.Now.Ticks.ToString();
			// Inserting data for more details !
			trackingEvt.ExtendedProperties.AddObjectProperties("Template", template);
			// Inserting the complete message
			trackingEvt.MetaData.SetObject(message);
			// Information about the shipping event
			return trackingEvt;
		}
		/// <summary>
		/// Returns the event on success and null if logging or saving throws; when no repository is
		/// configured it only logs. Records are inserted keyed by the event Code.
		/// </summary>
		protected MITEBEX_Event SaveMessageData(MITEBEX_Event emailSentEvt)
		{
			try
			{
				// Send event via Tracker system
				_log.Info(emailSentEvt);
				// Save event via DataSource system
				if (_repositoryDataSource != null)
					_repositoryDataSource.SaveData(emailSentEvt.ToXmlNode(), emailSentEvt.Code, MITEBEX_DataSourceSaveMode.Insert, Identity);

				return emailSentEvt;
			}
			catch (Exception exc)
			{
				_log.Error("Unable to save the email data using the given " + _repositoryDataSource, exc);
				return null;
			}
		}

		protected abstract object CreateMessageItem(MITEBEX_IContact recipient, List<MITEBEX_IContact> ccAddresses, List<MITEBEX_IContact> bccAddresses, string title, string body);
		protected abstract void SendMessageItemAsync(MITEBEX_Event m);
		protected abstract void SendMessageItemSync(MITEBEX_Event m);

		public MITEBEX_Event SendMessage(MITEBEX_IContact recipient, List<MITEBEX_IContact> ccAddresses, List<MITEBEX_IContact> bccAddresses, string templateKey, string subject, object info, bool simulationMode, IDictionary<string, object> externalStylesheetArguments, MITEBEX_IIdentityProfile identity, bool asyncMode)
		{
			// The template XML is loaded by key for the given identity and bound to
			// MessageTemplateStylesSource for its stylesheet.
			MITEBEX_MessageTemplate mailTemplate = GetTemplate(templateKey, identity);
			if (mailTemplate == null)
				throw new MITEBEX_ArgumentException(769, "templateKey", "The template '" + templateKey + "' doesn't exists");

			return SendMessage(recipient, ccAddresses, bccAddresses, mailTemplate, subject, info, simulationMode, externalStylesheetArguments, asyncMode);
		}

		private MITEBEX_MessageTemplate GetTemplate(string templateKey, MITEBEX_IIdentityProfile identity)
		{
			XmlNode templateNode = this.MessageTemplatesSource.LoadData(new MITEBEX_StringCode(templateKey), identity);
			MITEBEX_MessageTemplate mailTemplate = new MITEBEX_MessageTemplate(MessageTemplateStylesSource);
			mailTemplate.FromXmlNode(templateNode);
			return mailTemplate;
		}

		public MITEBEX_Event SendMessage(MITEBEX_IContact recipient, List<MITEBEX_IContact> ccAddresses, List<MITEBEX_IContact> bccAddresses, MITEBEX_MessageTemplate template, string subject, object info, bool simulationMode, IDictionary<string, object> externalStylesheetArguments, bool asyncMode)
		{
			// Sending tracker message
			MITEBEX_Event trackingEvt = new MITEBEX_Event(string.Format("A:{0}; Oggetto:{1}", recipient, subject),
						string.Format("Messaggio email inviato in data {0} a {1} ({4}) con oggetto '{2}'. Informazioni aggiuntive: {3}", DateTime.Now, recipient, subject, info, recipient == null ? string.Empty : recipient.Email1Address));

			// Build the full email body 
			string body = GetMessageContent(recipient, template, info, trackingEvt.Code, externalStylesheetArguments);
			// Alternative title
			string t = subject != null ? subject : template.Title;
			// A null subject falls back to the template title; an empty string is kept as given.
			object m = CreateMessageItem(recipient, ccAddresses, bccAddresses, t, body);
			// Inserting email information into tracking event for persistent storage
			InsertMessageInfoIntoTrackerEvent(trackingEvt, m, template);

			// If simulation mode don't do anything
			if (simulationMode)
			{
				_log.Info("SendMessage is no simulation mode. Sending skipped for message: " + trackingEvt.Code);
			}
			else if (!asyncMode)
			{
				// Exceptions from a synchronous send propagate to the caller, and SaveMessageData
				// is then not reached.
				_log.Info("Sending a message using SYNC mode: " + trackingEvt.Code);
				// Sending the email directly
				SendMessageItemSync(trackingEvt);
				_log.Info("Sent a message using SYNC mode: " + trackingEvt.Code);
			}
			else
			{
				_log.Info("Spooling a message using ASYNC mode: " + trackingEvt.Code);
				// Queueing the email message
				EnqueueMessage(trackingEvt);
				_log.Info("Spooled a message using ASYNC mode: " + trackingEvt.Code);
			}
			// Saving data into the DataSource if available
			SaveMessageData(trackingEvt);

			return trackingEvt;
		}
		#endregion
	}
}
