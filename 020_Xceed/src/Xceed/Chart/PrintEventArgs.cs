/*
 * Event data that carries the PrintDocument given to its constructor, kept in a protected field
 * that subclasses can read.
 */
using System;
using System.Drawing.Printing;
using System.Runtime.InteropServices;

namespace Xceed.Chart
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class PrintEventArgs : EventArgs
	{
		protected PrintDocument m_printDocument;

		public PrintEventArgs(PrintDocument printDocument)
		{
			this.m_printDocument = printDocument;
		}

		private PrintDocument GetPrintDocument()
		{
			return this.m_printDocument;
		}
	}
}
