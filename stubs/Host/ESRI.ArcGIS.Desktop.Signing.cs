// Stand-in for the host's add-in signature library (ESRI.ArcGIS.Desktop.Signing): it reads the signature
// parts of an add-in file and, having no trusted certificates and no verifier, trusts and verifies none.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;

namespace ESRI.ArcGIS.Desktop.Signing
{
	public class DigitalSignature
	{
		public bool Trusted { get; private set; }
		public bool Verified { get; private set; }
		public bool IsPartiallySigned { get; private set; }
	}

	public class DigitalSignatureMgr
	{
		private readonly List<DigitalSignature> _signatures = new List<DigitalSignature>();

		public DigitalSignatureMgr(string path)
		{
			// An add-in file is a package; each signature is a part with the .psdsxs extension.
			using (ZipArchive zip = new ZipArchive(File.OpenRead(path)))
				foreach (ZipArchiveEntry entry in zip.Entries)
					if (entry.FullName.EndsWith(".psdsxs", StringComparison.OrdinalIgnoreCase))
						_signatures.Add(new DigitalSignature());
		}

		public int SignatureCount { get { return _signatures.Count; } }

		public IEnumerable<DigitalSignature> Signatures { get { return _signatures; } }
	}
}
