/*
 * Wraps an AssistantSession in a disposable public facade that all later calls go through. Every
 * constructor hooks an assembly resolver, starts a separate STA thread that shows a wait form, and
 * then creates the session. The order, status, delete, load, OMA and XML operations each build an
 * OrderFileWriter with flags and paths, call a session method, and map the session's
 * DRAVOVIA.Assistant.Status into the Status type returned to callers. The DataAvailable event
 * forwards subscriptions to the session, and Dispose releases the session and closes the form at
 * most once.
 */
namespace DRAVOVIA.LogonAssistant
{
	using DRAVOVIA.Assistant;
	using DRAVOVIA.Logon;
	using DRAVOVIA.Logon.Data;
	using System;
	using System.Reflection;
	using System.Threading;
	using System.Windows.Forms;

	public class Logon : IDisposable
	{
		/// <summary>
		/// Shared by all instances. ThreadWait sets it on its first run and never resets it, so
		/// threads started by later constructors find it set and exit without showing a form.
		/// </summary>
		private static FrmShowInformation objFrmWait;

		/// <summary>
		/// Set by the first Dispose(bool) call, so the session and the form are released at most
		/// once.
		/// </summary>
		private bool booDispose;

		/// <summary>
		/// Base folder the assembly resolver searches for .exe and .dll files, built from the
		/// Program Files folder of the running process.
		/// </summary>
		private string strPath = string.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "\\Northwind Optics\\EasyPlug\\");

		/// <summary>
		/// Session that every public method delegates to; created at the end of each constructor
		/// and disposed in Dispose(bool).
		/// </summary>
		private AssistantSession objProgram;

		/// <summary>
		/// Handlers are stored by the session, not by this class, so subscribing needs objProgram
		/// to exist, which holds once any constructor has returned.
		/// </summary>
		public event Logon.DataAvailableHandler DataAvailable
		{
			add
			{
				this.objProgram.SubscribeLogonDataAvailable(value);
			}
			remove
			{
				this.objProgram.UnsubscribeLogonDataAvailable(value);
			}
		}

		public Logon()
		{
			// Registered before the session is created, so that assemblies the session needs can
			// be found in strPath or in embedded resources.
			AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(this.CurrentDomain_AssemblyResolve);
			// The wait form runs its own message loop on this thread, so the constructor does not
			// block while the session is built.
			Thread thread = new Thread(new ThreadStart(Logon.ThreadWait));
			thread.TrySetApartmentState(ApartmentState.STA);
			thread.Start();
			this.objProgram = new AssistantSession(EnuSoft.Logon);
		}

		/// <summary>
		/// Same sequence as the parameterless constructor, with a configuration directory passed to
		/// the session.
		/// </summary>
		public Logon(string strDirectoryConfig)
		{
			AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(this.CurrentDomain_AssemblyResolve);
			Thread thread = new Thread(new ThreadStart(Logon.ThreadWait));
			thread.TrySetApartmentState(ApartmentState.STA);
			thread.Start();
			this.objProgram = new AssistantSession(EnuSoft.Logon, strDirectoryConfig);
		}

		/// <summary>
		/// Same sequence, with logon credentials passed to the session.
		/// </summary>
		public Logon(string strLogonUser, string strLogonPassword)
		{
			AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(this.CurrentDomain_AssemblyResolve);
			Thread thread = new Thread(new ThreadStart(Logon.ThreadWait));
			thread.TrySetApartmentState(ApartmentState.STA);
			thread.Start();
			this.objProgram = new AssistantSession(EnuSoft.Logon, strLogonUser, strLogonPassword);
		}

		/// <summary>
		/// Same sequence, with both the configuration directory and the credentials passed to the
		/// session.
		/// </summary>
		public Logon(string strDirectoryConfig, string strLogonUser, string strLogonPassword)
		{
			AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(this.CurrentDomain_AssemblyResolve);
			Thread thread = new Thread(new ThreadStart(Logon.ThreadWait));
			thread.TrySetApartmentState(ApartmentState.STA);
			thread.Start();
			this.objProgram = new AssistantSession(EnuSoft.Logon, strDirectoryConfig, strLogonUser, strLogonPassword);
		}

		private Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args)
		{
			try
			{
				Assembly assembly;
				Assembly assembly1 = null;
				string empty = string.Empty;
				Assembly executingAssembly = Assembly.GetExecutingAssembly();
				// Compares the simple names of referenced assemblies with the full requested name;
				// on a match it loads from that reference's CodeBase.
				AssemblyName assemblyName = Array.Find<AssemblyName>(executingAssembly.GetReferencedAssemblies(), (AssemblyName a) => a.Name == args.Name);
				if (assemblyName != null)
				{
					assembly1 = Assembly.LoadFrom(assemblyName.CodeBase);
				}
				else
				{
					empty = System.IO.Path.Combine(this.strPath, string.Concat(args.Name.Substring(0, args.Name.IndexOf(",")), ".exe"));
					if (!string.IsNullOrEmpty(empty))
					{
						if (System.IO.File.Exists(empty))
						{
							assembly1 = Assembly.LoadFrom(empty);
						}
						else
						{
							empty = System.IO.Path.Combine(this.strPath, string.Concat(args.Name.Substring(0, args.Name.IndexOf(",")), ".dll"));
							if (!string.IsNullOrEmpty(empty) && System.IO.File.Exists(empty))
							{
								assembly1 = Assembly.LoadFrom(empty);
							}
						}
					}
				}
				if (assembly1 == null)
				{
					System.IO.Stream manifestResourceStream = null;
					// Last resort: the embedded resource DRAVOVIA.Assistant.Resources.Foo.exe,
					// then the .dll one, read whole into a byte array and loaded from memory.
					manifestResourceStream = executingAssembly.GetManifestResourceStream(string.Concat("DRAVOVIA.Assistant.Resources.", args.Name.Substring(0, args.Name.IndexOf(",")), ".exe"));
					if (manifestResourceStream == null)
					{
						manifestResourceStream = executingAssembly.GetManifestResourceStream(string.Concat("DRAVOVIA.Assistant.Resources.", args.Name.Substring(0, args.Name.IndexOf(",")), ".dll"));
					}
					if (manifestResourceStream != null)
					{
						byte[] numArray = new byte[manifestResourceStream.Length];
						manifestResourceStream.Read(numArray, 0, (int)numArray.Length);
						assembly = Assembly.Load(numArray);
					}
					else
					{
						assembly = null;
					}
				}
				else
				{
					assembly = assembly1;
				}
				// Null tells the runtime that this handler could not supply the assembly.
				return assembly;
			}
			catch
			{
				// Any exception during lookup or loading is swallowed and reported as unresolved.
				return null;
			}
		}

		/// <summary>
		/// Opens the session's settings dialog with selector 0; the overload below passes the
		/// caller's value.
		/// </summary>
		public void Config()
		{
			this.objProgram.ShowSettingsDialog(0);
		}

		public void Config(int intConfig)
		{
			this.objProgram.ShowSettingsDialog(intConfig);
		}

		/// <summary>
		/// Without a result directory the writer gets false and an empty path. The overload below
		/// passes true and the trimmed directory, which must not be null because Trim is called on
		/// it.
		/// </summary>
		public Status Delete(string strId)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.DeleteOrderStatus(strId, new OrderFileWriter(false, false, string.Empty)));
		}

		public Status Delete(string strId, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.DeleteOrderStatus(strId, new OrderFileWriter(true, false, strDirectoryResult.Trim())));
		}

		/// <summary>
		/// Passes straight through and returns the session's DataLogon without any status mapping.
		/// </summary>
		public DataLogon GetOrderInHtml(string strId, string strHtml)
		{
			return this.objProgram.QueryLogonData(strId, strHtml);
		}

		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// File overloads pass a null order object and put the input file in the writer. Object
		/// overloads pass the b2bOptic and use an empty file path in the writer.
		/// </summary>
		public Status Incomplete(string strFileInput)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.SendIncompleteOrder(null, new OrderFileWriter(false, true, strFileInput, string.Empty)));
		}

		public Status Incomplete(string strFileInput, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.SendIncompleteOrder(null, new OrderFileWriter(true, true, strFileInput, strDirectoryResult)));
		}

		public Status Incomplete(b2bOptic objB2bOptic)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.SendIncompleteOrder(objB2bOptic, new OrderFileWriter()));
		}

		public Status Incomplete(b2bOptic objB2bOptic, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.SendIncompleteOrder(objB2bOptic, new OrderFileWriter(true, true, string.Empty, strDirectoryResult)));
		}

		/// <summary>
		/// Same four overload shapes as Incomplete, routed to ProcessOrderBySoftware instead of
		/// SendIncompleteOrder.
		/// </summary>
		public Status IncompleteGui(string strFileInput)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.ProcessOrderBySoftware(null, new OrderFileWriter(false, true, strFileInput, string.Empty)));
		}

		public Status IncompleteGui(string strFileInput, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.ProcessOrderBySoftware(null, new OrderFileWriter(true, true, strFileInput, strDirectoryResult)));
		}

		public Status IncompleteGui(b2bOptic objB2bOptic)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.ProcessOrderBySoftware(objB2bOptic, new OrderFileWriter()));
		}

		public Status IncompleteGui(b2bOptic objB2bOptic, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.ProcessOrderBySoftware(objB2bOptic, new OrderFileWriter(true, true, string.Empty, strDirectoryResult)));
		}

		public Status IncompleteOma(string strOma, EnuOmaType objOmaType)
		{
			OrderFileWriter orderWriter = new OrderFileWriter();
			// With PathOmaFile, strOma is a path: it goes into the writer and the text is cleared,
			// so ImportOmaString receives an empty string. Any other type passes strOma through as
			// OMA text.
			if (objOmaType == EnuOmaType.PathOmaFile)
			{
				orderWriter.SetFilePath(strOma);
				strOma = string.Empty;
			}
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.ImportOmaString(strOma, orderWriter));
		}

		public Status IncompleteOma(string strOma, string strDirectoryResult, EnuOmaType objOmaType)
		{
			OrderFileWriter orderWriter = new OrderFileWriter(true, true, string.Empty, strDirectoryResult);
			if (objOmaType == EnuOmaType.PathOmaFile)
			{
				orderWriter.SetFilePath(strOma);
				strOma = string.Empty;
			}
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.ImportOmaString(strOma, orderWriter));
		}

		/// <summary>
		/// Same writer pattern as Delete, routed to RetrieveOrder.
		/// </summary>
		public Status Load(string strId)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.RetrieveOrder(strId, new OrderFileWriter(false, false, string.Empty)));
		}

		public Status Load(string strId, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.RetrieveOrder(strId, new OrderFileWriter(true, false, strDirectoryResult.Trim())));
		}

		public Status LogonGui(string strId)
		{
			// The writer flags are false and true here, while the directory overload below passes
			// true and false.
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.VerifyOrderInLogon(strId, new OrderFileWriter(false, true, string.Empty)));
		}

		public Status LogonGui(string strId, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.VerifyOrderInLogon(strId, new OrderFileWriter(true, false, strDirectoryResult.Trim())));
		}

		/// <summary>
		/// Same overload shapes as Incomplete, routed to SendOrder.
		/// </summary>
		public Status Order(string strFileInput)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.SendOrder(null, new OrderFileWriter(false, true, strFileInput, string.Empty)));
		}

		public Status Order(string strFileInput, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.SendOrder(null, new OrderFileWriter(true, true, strFileInput, strDirectoryResult)));
		}

		public Status Order(b2bOptic objB2bOptic)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.SendOrder(objB2bOptic, new OrderFileWriter()));
		}

		public Status Order(b2bOptic objB2bOptic, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.SendOrder(objB2bOptic, new OrderFileWriter(true, true, string.Empty, strDirectoryResult)));
		}

		/// <summary>
		/// Synchronous: returns the session's string result for the OMA text.
		/// </summary>
		public string RunAssistant(string strOma)
		{
			return this.objProgram.ExecuteOmaRequest(strOma);
		}

		/// <summary>
		/// Returns nothing to the caller, unlike RunAssistant.
		/// </summary>
		public void RunAssistantAsync(string strOma)
		{
			this.objProgram.StartLogonSession(strOma);
		}

		/// <summary>
		/// Same writer pattern as Delete, routed to GetOrderStatus.
		/// </summary>
		public Status Status(string strId)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.GetOrderStatus(strId, new OrderFileWriter(false, false, string.Empty)));
		}

		public Status Status(string strId, string strDirectoryResult)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.GetOrderStatus(strId, new OrderFileWriter(true, false, strDirectoryResult.Trim())));
		}

		public Status ValidationXml(string strXml, EnuXml objXml)
		{
			// Validates the XML text as the kind named by objXml, using a default writer.
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.ValidateXmlText(strXml, objXml, new OrderFileWriter()));
		}

		public Status WebService()
		{
			// Uses a fixed default port; the overload below takes the port from the caller.
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.StartHttpListener(0x88b8));
		}

		public Status WebService(int intPort)
		{
			return this.objProgram.MapProperties<Status, DRAVOVIA.Assistant.Status>(this.objProgram.StartHttpListener(intPort));
		}

		protected virtual void Dispose(bool booDisposing)
		{
			// Managed cleanup runs only on the first call that comes from Dispose(); the flag is
			// set in every case.
			if (!this.booDispose && booDisposing)
			{
				this.objProgram.Dispose();
				FrmShowInformation.CloseForm();
			}
			this.booDispose = true;
		}

		private static void ThreadWait()
		{
			// Application.Run blocks this thread until the form closes, and then the form is
			// disposed. The field stays set, so the form is shown only once per process.
			if (Logon.objFrmWait == null)
			{
				Logon.objFrmWait = FrmShowInformation.GetInstance();
				Application.Run(Logon.objFrmWait);
				Logon.objFrmWait.Dispose();
			}
		}

		/// <summary>
		/// Signature for DataAvailable handlers, which receive a single string argument.
		/// </summary>
		public delegate void DataAvailableHandler(string strOma);
	}
}
