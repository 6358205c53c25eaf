namespace ESRI.ArcGIS.MapCenter.Internal {
    #region Auto generated code

    /// <summary>
    /// Designer generated code for AddIn "MapCenter" configuration. 
    /// It acts as an entry point for the AddIn when Addin is loaded by host application.
    /// </summary>
    /// <remarks>
    /// To flag this class as the startup object for the AddIn, decorate this class with StartupObjectAttribute attribute.
    /// </remarks>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::ESRI.ArcGIS.Desktop.AddIns.StartupObjectAttribute()]
    public sealed class AddInStartupObject : ESRI.ArcGIS.Desktop.AddIns.AddInEntryPoint {
        /// <summary>
        /// Shared by every instance: the first one to run Initialize owns the hook list, and
        /// Shutdown resets it to null.
        /// </summary>
        private static AddInStartupObject _sAddInHostManager;
        private global::System.Collections.Generic.List<object> m_addinHooks;

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        public AddInStartupObject() {
        }

        ///<summary>
        ///Inheriting classes override this method to add module initialization logic to the 
        ///process of initializing the add-in instance.
        ///</summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        protected override bool Initialize(object hook) {
            // Only the first instance registers itself and returns true; later calls return false
            // and add their hook to the first instance's list, skipping duplicates.
            bool initialized = _sAddInHostManager == null;
            if (initialized) {
                _sAddInHostManager = this;
                this.m_addinHooks = new System.Collections.Generic.List<object>();
                this.m_addinHooks.Add(hook);
                return initialized;
            }
            if (!_sAddInHostManager.m_addinHooks.Contains(hook)) {
                _sAddInHostManager.m_addinHooks.Add(hook);
            }
            return initialized;
        }


        ///<summary>
        ///Inheriting classes override this method to add module shutdown logic to the 
        ///process of tearing down the add-in instance.
        ///</summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        protected override void Shutdown() {
            // Clearing the static lets a later Initialize start over; until then GetHook and
            // GetThis return null.
            _sAddInHostManager = null;
            this.m_addinHooks = null;
        }


        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        internal static T GetHook<T>() where T : class {
            // Returns the first registered hook assignable to T, in order of registration, or null
            // before Initialize, after Shutdown, or when none matches.
            if (_sAddInHostManager != null) {
                foreach (object addinHook in _sAddInHostManager.m_addinHooks) {
                    if (addinHook is T) {
                        return addinHook as T;
                    }
                }
            }
            return null;
        }
        public static AddInStartupObject GetThis() {
            return _sAddInHostManager;
        }
    }

    #endregion
}
