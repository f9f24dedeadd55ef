namespace MindFusion.Charting
{
	/// <summary>
	/// A delegates for the methods MakeRealAngle and MakeRealAngleRttd.
	/// </summary>
	internal delegate float RealAngle(float angle); 


	/// <summary>
	/// A delegates for the methods MakeRealAngle and MakeRealAngleRttd.
	/// </summary>
	internal delegate float RealAngleRttd(float angle, float rotation); 
}
