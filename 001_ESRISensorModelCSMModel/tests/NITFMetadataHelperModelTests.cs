/*
 * Checks attach and release through CountingModel, which counts CleanupUnmanagedResources calls
 * and exposes the protected m_initialized flag.
 */
using ESRI.SensorModel.CSM.Model;
using Xunit;

public unsafe class NITFMetadataHelperModelTests
{
	private sealed class CountingModel : NCDRDNITFMetadataHelperModel
	{
		public int Releases;
		public bool Initialized { get { return m_initialized; } }
		public override void CleanupUnmanagedResources() { Releases++; base.CleanupUnmanagedResources(); }
	}

	[Fact]
	public void TheNativeHelperIsAttachedOnceAndReleasedOnceByDispose()
	{
		NITFMetadataHelper first = new NITFMetadataHelper { Handle = 1 }, second = new NITFMetadataHelper { Handle = 2 };
		NITFMetadataHelper* pFirst = &first, pSecond = &second;
		var model = new CountingModel();
		Assert.True(model.SetNativeNITFMetadataHelper(&pFirst));
		Assert.True(model.Initialized);
		// A second attach, even with another valid helper, is expected to be refused.
		Assert.False(model.SetNativeNITFMetadataHelper(&pSecond));

		// Dispose, then Cleanup, then Dispose again are expected to release exactly once.
		model.Dispose();
		model.Cleanup();
		model.Dispose();
		Assert.Equal(1, model.Releases);
		Assert.False(model.Initialized);
	}
}
