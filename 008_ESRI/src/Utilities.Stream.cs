using System;
using System.IO;
using System.Runtime.InteropServices;

partial class Utilities
{
    /// <summary>
    /// Copies the native stream, from its current position to its end, into a memory stream.
    /// </summary>
    unsafe static public MemoryStream GetManagedStream(IStream* pStream)
    {
        if (pStream == null)
            return null;
        var stream = (System.Runtime.InteropServices.ComTypes.IStream)Marshal.GetObjectForIUnknown(new IntPtr(pStream));
        MemoryStream managedStream = new MemoryStream();
        byte[] buffer = new byte[4096];
        int read;
        do
        {
            stream.Read(buffer, buffer.Length, new IntPtr(&read));
            managedStream.Write(buffer, 0, read);
        }
        while (read > 0);
        managedStream.Position = 0;
        return managedStream;
    }
}
