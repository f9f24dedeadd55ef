<%@ Page Language="C#" %>
<%@ Register Assembly="Charting.WebForms" Namespace="MindFusion.Charting.WebForms" TagPrefix="chart" %>
<script runat="server">
	// The pie chart takes its slices from a data source.
	void Page_Load(object sender, EventArgs e)
	{
		Pie.DataSource = new[] {
			new { Fruit = "Apples", Tons = 42.0 },
			new { Fruit = "Pears", Tons = 17.0 },
			new { Fruit = "Plums", Tons = 28.0 }
		};
		Pie.DataBind();
	}
</script>
<!DOCTYPE html>
<html>
<head><title>Charts</title></head>
<body>
	<chart:LineChart ID="Line" runat="server" Width="400" Height="300" TitleText="Visitors"
		XData="1,2,3,4,5" YData="30,45,38,60,52" YAxisSettings-LabelType="AutoScale" />
	<chart:BarChart ID="Bar" runat="server" Width="400" Height="300" TitleText="Sales"
		Data="12,19,7,15" XLabels="Q1,Q2,Q3,Q4" />
	<chart:PieChart ID="Pie" runat="server" Width="400" Height="300" TitleText="Harvest"
		DataField="Tons" OuterLabelsField="Fruit" OuterLabelType="CustomText" />
	<chart:RadarChart ID="Radar" runat="server" Width="400" Height="300" TitleText="Ratings"
		Data="80,45,60,70,30" OuterLabels="Speed,Range,Cost,Comfort,Safety" />
</body>
</html>
