/*
 * Holds the static lookup support for add-ins. AddIn forwards FromNative and FromID to a
 * marshaller kept in an internal static field. CcwAttribute and RcwAttribute tag classes with a
 * node name. AddInMetadata scans the executing assembly for the class whose attribute matches a
 * requested name and caches each hit by name until Cleanup drops both caches.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Reflection;


namespace ESRI.ArcGIS.Desktop.AddIns
{
  public static class AddIn
  {
     
     
     
     /// <summary>
     /// While this is null, both AddIn lookups return null without error.
     /// </summary>
     internal static IAddInMarshaller _sNativeAddinMarshaller;

     
     
     
     public static T FromNative<T>(object comObject) where T : class
     {
        // Because of the 'as T' cast, a result of the wrong type also comes back as null rather
        // than throwing.
        return _sNativeAddinMarshaller != null 
           ? _sNativeAddinMarshaller.FromNative(comObject, typeof(T)) as T 
           : default(T);
     }

     
     
     
     public static T FromID<T>(string id) where T : class
     {
         
         return _sNativeAddinMarshaller != null
           ? _sNativeAddinMarshaller.FromID(id, typeof(T)) as T 
           : default(T);
     }
  }

  /// <summary>
  /// AllowMultiple lets one class answer to several node names. Inherited = false, together with
  /// the false inherit argument to GetCustomAttributes, keeps subclasses from matching through a
  /// base class's attribute.
  /// </summary>
  [AttributeUsage(AttributeTargets.Class, Inherited = false, AllowMultiple = true)]  
  internal class CcwAttribute : System.Attribute
  {
     public String TypeName { get; set; }

     public CcwAttribute(String nodeName)
     {
        TypeName = nodeName;
     }
  }

  [AttributeUsage(AttributeTargets.Class, Inherited = false, AllowMultiple = true)] 
  internal class RcwAttribute : System.Attribute
  {
     public String TypeName { get; set; }

     public RcwAttribute(String nodeName)
     {
        TypeName = nodeName;
     }
  }

  internal static class AddInMetadata
  {
     static Dictionary<string, Type> _sCcwTypes;
     static Dictionary<string, Type> _sRcwTypes;

     public static Type GetCcw(string xmlnode)
     {
        // The first call only creates the cache, so the cache is checked from the second call
        // onward. Misses are never cached, so an unknown name rescans the assembly on every call.
        if (_sCcwTypes == null)
        {
           _sCcwTypes = new Dictionary<string, Type>();
        }
        else if (_sCcwTypes.ContainsKey(xmlnode)) 
        {
           return _sCcwTypes[xmlnode];
        }

        Type typeCCW = typeof(ICCWSupport);
        // search for CCW
        Type typeAtt = typeof (CcwAttribute);
        // A match needs both the CcwAttribute and ICCWSupport. GetTypes also returns non-public
        // types.
        var ccwTypes = Assembly.GetExecutingAssembly().GetTypes()
           .Where(t => t.IsDefined(typeAtt, false) &&
                       typeCCW.IsAssignableFrom(t));
        foreach (var t in ccwTypes)
        {
           var clasAttributes = t.GetCustomAttributes(typeAtt, false);
           var attFound = clasAttributes.Where(a => ((CcwAttribute)a).TypeName == xmlnode).FirstOrDefault();
           if (attFound != null)
           {
              // cache and return the type
              _sCcwTypes.Add(xmlnode, t);
              return t;
              
           } // else continue
        }
        return null;
     }

     public static Type GetRcw(string xmlnode)
     {
        if (_sRcwTypes == null)
        {
           _sRcwTypes = new Dictionary<string, Type>();
        }
        else if (_sRcwTypes.ContainsKey(xmlnode))
        {
           return _sRcwTypes[xmlnode];
        }

        var typeAtt = typeof(RcwAttribute);
        // Unlike GetCcw, this scans only public exported types and requires no interface.
        var rcwTypes = Assembly.GetExecutingAssembly().GetExportedTypes().Where(t => t.IsDefined(typeAtt, false));
        foreach (var t in rcwTypes)
        {
           var clasAttributes = t.GetCustomAttributes(typeAtt, false);
           var attFound = clasAttributes.Where(a => ((RcwAttribute)a).TypeName == xmlnode).FirstOrDefault();
           if (attFound != null)
           {
              _sRcwTypes.Add(xmlnode, t);
              return t;
           }
        }

        return null;
     }

     /// <summary>
     /// Clears both caches and sets them to null, so the next lookup starts over with a new cache
     /// and a full scan.
     /// </summary>
     public static void Cleanup()
     {
        if (_sCcwTypes != null)
           _sCcwTypes.Clear();
        
        if (_sRcwTypes != null)
           _sRcwTypes.Clear();

        _sRcwTypes = null;
        _sCcwTypes = null;
     }
  }

  /// <summary>
  /// Each member is its own bit: 1, 2 and 4.
  /// </summary>
  public enum ExtensionState
  {
     Enabled = 1,
     Disabled = 1 << 1,
     Unavailable = 1 << 2
  }
}
