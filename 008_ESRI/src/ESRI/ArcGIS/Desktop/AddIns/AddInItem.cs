/*
 * Holds one add-in's metadata as a ListViewItem whose text is the add-in name, and exposes it
 * through getters. The three-argument constructor stores the path and locale, calls ProcessAddIn,
 * and then sets Text and the validity flag. Signature checking is lazy: GetAuthentication runs
 * ProcessSignatures, which evaluates the signatures on its first call and caches the resulting
 * Authentication level in m_authenticated for later calls.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ESRI.ArcGIS.Desktop.Signing;

namespace ESRI.ArcGIS.Desktop.AddIns
{
    ////////////////////////////////////////////////////////////////
    //	Class Name	:	AddInItem
    //	Details		:	Encapsulates addin info and adds icon to a list
    ////////////////////////////////////////////////////////////////
    [EditorBrowsable(EditorBrowsableState.Never)]
    public partial class AddInItem : ListViewItem
    {
        private string m_name;
        private string m_desc;
        private string m_author;
        private string m_company;
        private string m_companyLink;
        private string m_path;
        private string m_version;
        private string m_date;
        private string m_addInID;
        private List<string> m_commands;
        private List<string> m_toolbars;
        private List<string> m_extensions;
        private List<string> m_menus;
        private List<string> m_dvs;
        private string m_locale;
        private string m_lang;
        private Bitmap m_image;
        /// <summary>
        /// Becomes true after the first signature evaluation; until then m_authenticated holds only
        /// its starting value.
        /// </summary>
        private bool m_sigsProcessed;
        private bool m_isValid;
        /// <summary>
        /// Cached result of ProcessSignatures, returned as-is once m_sigsProcessed is set.
        /// </summary>
        private Authentication m_authenticated;

        public AddInItem()
        {
        }

        public AddInItem(string path, string locale, bool isValid)
        {
            // None survives when the add-in file has no signatures, because ProcessSignatures
            // leaves this field untouched in that case.
            m_authenticated = Authentication.None;
            m_path = path;
            m_locale = locale;
            ProcessAddIn();
            // Assigned after ProcessAddIn so the list shows whatever name that call stored in
            // m_name.
            Text = m_name;
            m_isValid = isValid;
        }

        public string GetLanguage()
        {
            return m_lang;
        }

        public bool IsValid
        {
            get { return m_isValid; }
        }

        public string GetPath()
        {
            return m_path;
        }

        public string GetID()
        {
            return m_addInID;
        }

        public string GetName()
        {
            return m_name;
        }

        public string GetDescription()
        {
            return m_desc;
        }

        public string GetAuthor()
        {
            return m_author;
        }

        public string GetCompany()
        {
            return m_company;
        }

        public string GetCompanyLink()
        {
            return m_companyLink;
        }

        public string GetVersion()
        {
            return m_version;
        }

        public string GetDate()
        {
            return m_date;
        }

        public Bitmap GetBitmap()
        {
            return m_image;
        }

        /// <summary>
        /// Returns the stored list itself, not a copy, so changes made by the caller affect this
        /// item.
        /// </summary>
        public List<string> GetCommands()
        {
            return m_commands;
        }

        public List<string> GetToolbars()
        {
            return m_toolbars;
        }

        public List<string> GetExtensins()
        {
            return m_extensions;
        }

        public List<string> GetMenus()
        {
            return m_menus;
        }

        public List<string> GetDockViews()
        {
            return m_dvs;
        }

        public Authentication GetAuthentication()
        {
            return ProcessSignatures();
        }

        /// <summary>
        /// Maps the add-in's digital signatures to one Authentication level. With no signatures the
        /// level stays as the constructor set it. With signatures, the level is Authentic,
        /// Untrusted or Invalid.
        /// </summary>
        private Authentication ProcessSignatures()
        {
            // Always true, so the last branch below matches signatures that are untrusted but
            // verified.
            bool partialsig = true;
            //if already processed sigatures, just return the Authentication level
            if (m_sigsProcessed)
                return m_authenticated;

            DigitalSignature ds;
            bool authenticated = false;

            DigitalSignatureMgr dsm = new DigitalSignatureMgr(m_path);

            //the below code determines the final Authentication level of the addin
            if (dsm != null && dsm.SignatureCount > 0)
            {
                // Signatures are checked in enumeration order. A trusted, verified, fully signed
                // one stops the loop with Authentic. Otherwise each matching signature overwrites
                // the level, so the last match wins. For example, an untrusted but verified
                // signature followed by a trusted but unverified one ends as Invalid.
                using (IEnumerator<DigitalSignature> sigs = dsm.Signatures.GetEnumerator())
                {
                    while (sigs.MoveNext())
                    {
                        ds = sigs.Current;
                        //a trusted signature that is fully verified
                        if (ds.Trusted && ds.Verified && !ds.IsPartiallySigned)
                        {
                            authenticated = true;
                            m_authenticated = Authentication.Authentic;
                            break;
                        }
                        //trusted and verified, but only partially signed
                        else if (ds.Trusted && ds.Verified && ds.IsPartiallySigned)
                        {
                            authenticated = true;
                            m_authenticated = Authentication.Invalid;
                        }
                        //trusted but failed verification; a later signature may still be authentic
                        else if (ds.Trusted && !ds.Verified)
                        {
                            authenticated = true;
                            m_authenticated = Authentication.Invalid;
                        }
                        //verified but not trusted
                        else if (!ds.Trusted && ds.Verified == partialsig)
                        {
                            authenticated = true;
                            m_authenticated = Authentication.Untrusted;
                        }
                    }
                }
                // Reached when every signature was both untrusted and unverified, so none matched
                // a branch.
                if (!authenticated)
                    m_authenticated = Authentication.Invalid;
            }

            // Set even when there are no signatures, so the signature manager is never built twice
            // for this item.
            m_sigsProcessed = true;
            return m_authenticated;
        }
    }
}
