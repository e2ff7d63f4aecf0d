/*
 * Wraps a native license handle from the dssce library: the constructor creates it from a user and
 * key, IsValid and Ptr read it, and Dispose releases it.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
namespace Dallerex.DesktopSqlCe {
	public class License : IDisposable {
		[DllImport("dssce", CharSet = CharSet.Unicode, EntryPoint = "LicenseNew")]
		internal static extern IntPtr LicenseNew(string strUser, string strKey);

		[DllImport("dssce", CharSet = CharSet.Unicode, EntryPoint = "LicenseDelete")]
		internal static extern void LicenseDelete(IntPtr pLicense);

		[DllImport("dssce", CharSet = CharSet.Unicode, EntryPoint = "LicenseIsValid")]
		internal static extern bool LicenseIsValid(IntPtr pLicense);

		private bool m_bIsDisposed = false;
		private IntPtr m_pLicense = IntPtr.Zero;

		public License(string strUser, string strKey) {
			m_pLicense = LicenseNew(strUser, strKey);

			// A zero handle means the native call did not create the license, which is reported as
			// out of memory.
			if (m_pLicense == IntPtr.Zero) {
				throw new OutOfMemoryException("Failed to allocated memory for License object.");
			}
		}
		~License() {
			Dispose(false);
		}
		protected virtual void Dispose(bool bDisposing) {
			if (!m_bIsDisposed) {
				if (bDisposing) {
					LicenseDelete(m_pLicense);
					m_pLicense = IntPtr.Zero;
				}
			}
			// This flag is set on both paths, so any later call skips the native release.
			m_bIsDisposed = true;
		}
		public bool IsValid {
			get {
				return LicenseIsValid(m_pLicense);
			}
		}
		/// <summary>
		/// Gives code in this assembly the raw handle, which becomes zero after Dispose.
		/// </summary>
		internal IntPtr Ptr {
			get {
				return m_pLicense;
			}
		}
		public void Dispose() {
			Dispose(true);
			GC.SuppressFinalize(this);
		}
	}
}
