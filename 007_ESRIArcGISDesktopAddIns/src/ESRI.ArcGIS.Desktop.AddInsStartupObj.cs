/*
 * Finds and runs an add-in assembly's startup entry point. LoadEntryPoint scans the assembly for a
 * class marked StartupObjectAttribute that derives from AddInEntryPoint, creates it and calls
 * Initialize with the host hook. Results are cached by assembly file location, so a later call for
 * the same assembly re-initializes the cached entry point instead of scanning again. Cleanup calls
 * Shutdown on each stored entry point and drops both the cache and the shared hook stack, which is
 * created on first access.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;

namespace ESRI.ArcGIS.Desktop.AddIns
{
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    [AttributeUsage(AttributeTargets.Class, Inherited = false, AllowMultiple = true)]
    public class StartupObjectAttribute : System.Attribute
    {
    }

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    public abstract class AddInEntryPoint
    {
      internal protected abstract bool Initialize(object hook);

      internal protected abstract void Shutdown();
    }

    class AddInEntryPointManager
    {
      /// <summary>
      /// Maps an assembly location to its entry point. A null value means the assembly was scanned
      /// but no entry point initialized.
      /// </summary>
      private static Dictionary<String, AddInEntryPoint> _sVisitedAssembly;
      private static Stack _sAddInHookStack;

      public static bool LoadEntryPoint(Assembly assem, object hook)
      {
         try
         {
            Type[] types;

            if (_sVisitedAssembly == null)
            {
               _sVisitedAssembly = new Dictionary<String, AddInEntryPoint>();
            } 
            else if (_sVisitedAssembly.ContainsKey(assem.Location))
            {
               // stop looking
               var assemInitiated = _sVisitedAssembly[assem.Location];
               if (assemInitiated == null) 
               {
                  // last entry is the same assem, but failed to initiate
                  return false;
               }

               // On a repeat load, Initialize runs again with the new hook. Its return value is
               // ignored, so this path always reports true.
               assemInitiated.Initialize(hook);
               return true;
            }

            // no match (add a null to mark we have been here once
            _sVisitedAssembly.Add(assem.Location, null);

            // If some types fail to load, the partial array from the exception is used instead.
            // Its failed entries are null, which is why the loop checks for null.
            try
            {
                types = assem.GetTypes();
            }
            catch (ReflectionTypeLoadException e)
            {
                types = e.Types;
            }

            foreach (var type in types)
            {

                if (type != null &&
                    type.IsDefined(typeof(StartupObjectAttribute), false) &&
                    type.IsSubclassOf(typeof(AddInEntryPoint)) 
                    )
                {
                    // CreateInstance needs a parameterless constructor. Any exception here is
                    // caught by the outer handler and reported as false, and the null marker stays
                    // in place.
                    var addinEntry = (AddInEntryPoint) System.Activator.CreateInstance(type);

                    // The first candidate whose Initialize returns true is cached and wins. A
                    // false result moves on to the next candidate.
                    if (addinEntry.Initialize(hook))
                    {
                        _sVisitedAssembly[assem.Location] = addinEntry;
                        return true;
                    }
                }
            }

            // No candidate succeeded, so the null marker stays and later calls for this assembly
            // return false without scanning again.
            return false;
         }
         catch (Exception)
         {
            return false;
         }
      }
         
      public static void Cleanup()
      {
         if (_sVisitedAssembly != null)
         {
            foreach (var entryPoint in _sVisitedAssembly.Values)
            {
               // Null markers are skipped because they have no entry point to shut down.
               if (entryPoint != null)
               {
                  entryPoint.Shutdown();
               }
            }
            _sVisitedAssembly.Clear();
            _sVisitedAssembly = null;
         }

         if (_sAddInHookStack != null) 
         {
            _sAddInHookStack.Clear();
            _sAddInHookStack = null;
         }
      }

      /// <summary>
      /// The file paths of the add-in assemblies loaded since the last Cleanup.
      /// </summary>
      internal static IEnumerable<String> VisitedAssemblies
      {
         get
         {
            // Before the first load or after Cleanup, this yields an empty array rather than null.
            return _sVisitedAssembly != null ? _sVisitedAssembly.Keys : (IEnumerable<String>)new String[0];
         }
      }

      public static Stack AddInHookStack 
      {
         get
         {
            if (_sAddInHookStack == null)
            {
               _sAddInHookStack = new Stack();
            }

            return _sAddInHookStack;
         }
      }
    }
}
