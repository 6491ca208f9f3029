/*
 * Wraps the DTE automation object as an IIde. Services are fetched by GUID string through the COM
 * service-provider interface that the DTE object may implement. Help topics are not supported.
 */
using System;
using System.Runtime.InteropServices;
using EnvDTE;

namespace Devart.Common.Design {

	public class VsIde : IIde {

		#region Fields

		private readonly DTE applicationObject;

		#endregion

		#region Constructors, Destructors

		public VsIde(DTE dte) {
			if (dte == null)
				throw new ArgumentNullException("dte");
			applicationObject = dte;
		}

		#endregion
	
		#region Methods

		public static VsIde Create(DTE dte) {
			if (dte != null)
				return new VsIde(dte);
			else
				return null;
		}

		public void DisplayHelpTopic(string url) {
			throw new NotSupportedException("DisplayHelpTopic");
		}

		/// <summary>
		/// Returns null when Utils.IsEmpty rejects the id, when the DTE object lacks the COM
		/// interface, or when QueryService throws; a string that is not a GUID throws from the Guid
		/// constructor, outside the try.
		/// </summary>
		public object GetService(string serviceId) {
			if (!Utils.IsEmpty(serviceId)) {
				Guid serviceType = new Guid(serviceId);
				Guid riid = new Guid("{00000000-0000-0000-C000-000000000046}");

				UnsafeNativeMethods.IServiceProvider sp = applicationObject as UnsafeNativeMethods.IServiceProvider;
				if (sp != null) {
					try {
						return sp.QueryService(ref serviceType, ref riid);
					}
					catch {
						return null;
					}
				}
				else
					return null;
			}
			else
				return null;
		}
		#endregion

		#region Helper classes

		/// <summary>
		/// A COM import of the IUnknown-based service-provider interface, whose result is marshaled
		/// as an IUnknown object.
		/// </summary>
		private class UnsafeNativeMethods {
			[ComImport()]
			[Guid("6D5140C1-7436-11CE-8034-00AA006009FA")]
			[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
			public interface IServiceProvider {
				[return: MarshalAs(UnmanagedType.IUnknown)]
				object QueryService(ref Guid guidService, ref Guid riid);
			}
		}
		#endregion

	}
}
