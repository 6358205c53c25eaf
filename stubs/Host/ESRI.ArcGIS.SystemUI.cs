// Stand-in for the host's ESRI.ArcGIS.SystemUI namespace.
namespace ESRI.ArcGIS.SystemUI
{
	public interface ICommand
	{
	}
	public interface IItemDef
	{
	}
	public interface ITool
	{
	}
	public interface IToolBarDef
	{
	}
}
namespace ESRI.ArcGIS.SystemUI
{
	public interface IComPropertySheetEvents
	{
	}
}
namespace ESRI.ArcGIS.SystemUI
{
	/// <summary>
	/// Only Do is declared here; the ArcObjects operation stack also has Undo and Redo.
	/// </summary>
	public interface IOperationStack
	{
		void Do(IOperation operation);
	}
}
namespace ESRI.ArcGIS.SystemUI
{
	public interface IOperation
	{
		void Do();
	}
}
