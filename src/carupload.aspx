<%@ Page MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="carupload.aspx.vb" Inherits="WebApplication1.carupload" %>
<asp:Content runat="server" ContentPlaceHolderID="MainContent">
    <h1>Upload your car</h1>
    <asp:Label runat="server" AssociatedControlID="tb_carmake" Text="Car make" />
    <asp:TextBox runat="server" ID="tb_carmake" />
    <asp:Label runat="server" AssociatedControlID="tb_model" Text="Model" />
    <asp:TextBox runat="server" ID="tb_model" />
    <asp:Label runat="server" AssociatedControlID="tb_age" Text="Age" />
    <asp:TextBox runat="server" ID="tb_age" />
    <asp:Label runat="server" AssociatedControlID="tb_engine" Text="Engine size" />
    <asp:TextBox runat="server" ID="tb_engine" />
    <asp:Label runat="server" AssociatedControlID="tb_layout" Text="Layout" />
    <asp:TextBox runat="server" ID="tb_layout" />
    <asp:Label runat="server" AssociatedControlID="tb_origin" Text="Origin" />
    <asp:TextBox runat="server" ID="tb_origin" />
    <asp:Label runat="server" AssociatedControlID="tb_bhp" Text="BHP" />
    <asp:TextBox runat="server" ID="tb_bhp" />
    <asp:Label runat="server" AssociatedControlID="tb_description" Text="Description" />
    <asp:TextBox runat="server" ID="tb_description" TextMode="MultiLine" Rows="5" />
    <asp:Label runat="server" AssociatedControlID="f_Picture" Text="Picture" />
    <asp:FileUpload runat="server" ID="f_Picture" />
    <p><asp:Button runat="server" ID="Button1" Text="Upload" /></p>
</asp:Content>
