/*
 * Carries a clip's length, start and duration into AddVideoRowAccess.
 */
namespace quamenoEdit
{

	public class MediaClip
	{
		//media clip object
		public double _video_length;
		public double _video_start;
		public double _video_duration;
	}
}
