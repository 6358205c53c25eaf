/*
 * Loads an add-in package, a zip archive, and fills the item's fields from its config.esriaddinx
 * XML. GetEntry finds archive entries by path, Value reads the text of a direct child of the
 * config root, and Ids collects id attributes under named list elements at any depth. Every
 * element is matched by local name only, so XML namespaces are ignored. A missing element leaves
 * its field null. The configuration entry must be present, because its Open call has no null
 * check.
 */
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Xml.Linq;

namespace ESRI.ArcGIS.Desktop.AddIns
{
    /// <summary>
    /// How far an add-in's signatures can be trusted.
    /// </summary>
    public enum Authentication
    {
        None,
        Authentic,
        Invalid,
        Untrusted
    }

    public partial class AddInItem
    {
        ////////////////////////////////////////////////////////////////
        //	Reads the add-in file's configuration (config.esriaddinx) into the item's fields
        ////////////////////////////////////////////////////////////////
        private void ProcessAddIn()
        {
            // Disposing the archive also closes the file stream from File.OpenRead, because the
            // archive is not told to leave it open.
            using (ZipArchive zip = new ZipArchive(File.OpenRead(m_path)))
            {
                XElement config;
                using (Stream s = GetEntry(zip, "config.esriaddinx").Open())
                    config = XElement.Load(s);

                // Each value comes from the first direct child of the root with that name; deeper
                // elements of the same name are not read.
                m_name = Value(config, "Name");
                m_addInID = Value(config, "AddInID");
                m_desc = Value(config, "Description");
                m_version = Value(config, "Version");
                m_author = Value(config, "Author");
                m_company = Value(config, "Company");
                m_date = Value(config, "Date");

                // The language is read only from a direct AddIn child, and only when it has that
                // attribute; otherwise m_lang keeps its previous value.
                XElement addIn = config.Elements().FirstOrDefault(e => e.Name.LocalName == "AddIn");
                if (addIn != null && addIn.Attribute("language") != null)
                    m_lang = addIn.Attribute("language").Value;

                // Unlike Value, Ids searches all descendants, so lists nested under any
                // application element are merged.
                m_commands = Ids(config, "Commands");
                m_toolbars = Ids(config, "Toolbars");
                m_extensions = Ids(config, "Extensions");
                m_menus = Ids(config, "Menus");
                m_dvs = Ids(config, "DockableWindows");

                string image = Value(config, "Image");
                // The image is optional: a missing Image element or archive entry leaves m_image
                // unchanged.
                ZipArchiveEntry imageEntry = image == null ? null : GetEntry(zip, image);
                if (imageEntry != null)
                {
                    // Bitmap needs its stream for its whole life, so the image is copied out first.
                    MemoryStream imageStream = new MemoryStream();
                    using (Stream s = imageEntry.Open())
                        s.CopyTo(imageStream);
                    m_image = new Bitmap(imageStream);
                }
            }
        }

        private static ZipArchiveEntry GetEntry(ZipArchive zip, string name)
        {
            // Zip entry names use '/', and the comparison ignores case, so "Images\Icon.png"
            // matches the entry "images/icon.png".
            name = name.Replace('\\', '/');
            return zip.Entries.FirstOrDefault(e => string.Compare(e.FullName, name, true) == 0);
        }

        private static string Value(XElement config, string name)
        {
            XElement e = config.Elements().FirstOrDefault(x => x.Name.LocalName == name);
            return e != null ? e.Value : null;
        }

        // The id of every item declared under the named element, in any application of the add-in.
        private static List<string> Ids(XElement config, string listName)
        {
            // <Commands><Button id="a"/><Tool id="b"/></Commands> gives ["a", "b"]. Children
            // without an id are skipped, and duplicates are kept.
            return config.Descendants().Where(e => e.Name.LocalName == listName)
                .SelectMany(e => e.Elements()).Where(e => e.Attribute("id") != null)
                .Select(e => e.Attribute("id").Value).ToList();
        }
    }
}
