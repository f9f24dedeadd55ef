/*
 * Declares P/Invoke bindings to Win32 functions for measuring text on a device context, selecting
 * and deleting GDI objects, getting a window's device context and reading the last error code.
 */
namespace MindFusion.Charting
{
	using System;
	using System.Runtime.InteropServices;
	using System.Drawing;

	internal class WinApi
	{
		/// <summary>
		/// CharSet.Auto lets the runtime pick the ANSI or wide variant of each text export.
		/// </summary>
		[DllImport("Gdi32.dll", CharSet = CharSet.Auto)]
		public static extern bool
			GetTextExtentPoint32(System.IntPtr hdc,
			string lpString,
			int cbString,
			ref Size lpSize);

		[DllImport("Gdi32.dll", CharSet = CharSet.Auto)]
		public static extern IntPtr
			SelectObject(System.IntPtr hdc,
			System.IntPtr hObject);

		[DllImport("Gdi32.dll", CharSet = CharSet.Auto)]
		public static extern IntPtr
			DeleteObject(System.IntPtr hObject);

		[DllImport("Kernel32.dll", CharSet = CharSet.Auto)]
		public static extern IntPtr GetLastError();

		/// <summary>
		/// The managed name differs from the native export, so EntryPoint binds it to
		/// GetTextExtentExPoint.
		/// </summary>
		[DllImport("Gdi32.dll", CharSet = CharSet.Auto, EntryPoint = "GetTextExtentExPoint")]
		public static extern IntPtr
			GetTextExtentExPointI(IntPtr hdc,
			string lpString,
			int cbString,
			int maxWidth,
			ref int maxCharsCount,
			int[] partWidths,
			ref Size lpSize);

		[DllImport ("User32.dll", CharSet = CharSet.Auto)] 
		public static extern IntPtr 
			GetDC(IntPtr hWnd);

		public WinApi()
		{
		}
	}
}
