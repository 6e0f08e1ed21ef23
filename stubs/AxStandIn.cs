// Base of the stand-ins for the SDK's windowless ActiveX controls (TIFF tags, TWAIN, printing):
// an AxHost that never creates a window, as there is no ActiveX here.
using System;
using System.Windows.Forms;

namespace Stubs
{
	public class AxStandIn : AxHost
	{
		public AxStandIn() : base(Guid.Empty.ToString()) { }

		protected override void CreateHandle() { }

		/// <summary>A windowless control has no mnemonic (Mono's AxHost throws here on every key).</summary>
		protected override bool ProcessMnemonic(char charCode) { return false; }

		/// <summary>The form the control sits on, as the designer sets it (Mono's AxHost has none).</summary>
		public new ContainerControl ContainingControl { get; set; }
	}
}
