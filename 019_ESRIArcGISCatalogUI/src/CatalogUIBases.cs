namespace ESRI.ArcGIS.CatalogUI
{

    /// <summary>
    /// Base of INetworkTrafficConfiguration2. Its own members are not used here.
    /// </summary>
    public interface INetworkTrafficConfiguration
    {
    }

    /// <summary>
    /// Base of IGxTableView2. Its own members are not used here.
    /// </summary>
    public interface IGxTableView
    {
    }

    /// <summary>
    /// One column of the contents view, as IGxContentsViewColumns inserts, removes and finds it.
    /// </summary>
    public interface IGxContentsViewColumn
    {
    }

    /// <summary>
    /// The datasets of a document; the scene document implements it.
    /// </summary>
    public interface IDocumentDatasets
    {
    }
}
