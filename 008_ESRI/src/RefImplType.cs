using System;
using System.Runtime.InteropServices;

partial class RefImplType
{
    public RefImplType(string library, string className)
    {
        m_lib = library;
        m_class = className;
        // The constructor only stores the library and class names; no load happens here.
        m_loadAttempted = false;
    }

    //
    //to create a RCW based on the implementation type and the aggregation hook pointer
    //
    public RCWType Load<RCWType>(IntPtr hookPtr)
    {
        // The hook pointer becomes a runtime callable wrapper first; a zero pointer makes
        // GetObjectForIUnknown throw.
        return Load<RCWType>(Marshal.GetObjectForIUnknown(hookPtr));
    }

    public bool IsLoadAttempted
    { get { return m_loadAttempted; } }

    private string m_lib;
    private string m_class;
    private bool m_loadAttempted;
}
