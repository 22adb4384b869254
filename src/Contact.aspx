<%@ Page MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="Contact.aspx.vb" Inherits="WebApplication1.Contact" %>
<asp:Content runat="server" ContentPlaceHolderID="MainContent">
    <h1>Contact</h1>
    <p>Meet us at the club's monthly gathering, or write to the club secretary.</p>
</asp:Content>
