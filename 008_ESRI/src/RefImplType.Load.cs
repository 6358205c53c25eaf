using System;
using ESRI.ArcGIS.Desktop.AddIns;

partial class RefImplType
{
    //
    //to create the add-in item of the implementation type, with the hook on the hook stack
    //
    public RCWType Load<RCWType>(object hook)
    {
        // Recorded first, so a failed load is not retried by callers that test IsLoadAttempted.
        m_loadAttempted = true;
        Type type = Utilities.PreloadManagedType(m_lib, m_class, typeof(RCWType));
        AddInEntryPointManager.LoadEntryPoint(type.Assembly, hook);

        AddInEntryPointManager.AddInHookStack.Push(hook);
        try
        {
            return (RCWType)Activator.CreateInstance(type);
        }
        finally
        {
            AddInEntryPointManager.AddInHookStack.Pop();
        }
    }
}
