// The namespace that SharesForm imports without using any of its types.
namespace MindFusion.Charting.Collections { }
