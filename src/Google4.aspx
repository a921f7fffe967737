<%@ Page Inherits="wd02m.Google4" AutoEventWireup="false" %>
<%@ Register TagPrefix="mobile" Namespace="System.Web.UI.MobileControls" Assembly="System.Web.Mobile" %>
<mobile:Form id="Form1" runat="server">
	<mobile:TextBox id="txtQueryTerm" runat="server" />
	<mobile:SelectionList id="lstDate" runat="server">
		<Item Text="1日" Value="1" />
		<Item Text="1週間" Value="7" />
		<Item Text="1ヶ月" Value="30" />
		<Item Text="1年" Value="365" />
		<Item Text="10年" Value="3652" />
		<Item Text="100年" Value="36524" />
	</mobile:SelectionList>
	<mobile:Command id="cmdSearch" runat="server" Text="検索" />
</mobile:Form>
<mobile:Form id="Form2" runat="server">
	<mobile:List id="lstResult" runat="server" DataTextField="Title" DataValueField="AutoID" />
	<mobile:Command id="cmdBack2" runat="server" Text="戻る" />
</mobile:Form>
<mobile:Form id="Form3" runat="server">
	<mobile:TextView id="txtvSnippet" runat="server" />
	<mobile:Command id="cmdBack3" runat="server" Text="戻る" />
</mobile:Form>
