using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("ESRI.ArcGIS.MapCenter.Tests")]
