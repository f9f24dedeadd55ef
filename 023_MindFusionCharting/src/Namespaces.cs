// Namespaces that the core's files import without using any of their types.
namespace MindFusion.Common { }
namespace MindFusion.Data { }
namespace MindFusion.Charting.Serializer { }
namespace MindFusion.Charting.Gauges { }
