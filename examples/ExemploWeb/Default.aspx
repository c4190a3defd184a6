<%@ Page Inherits="ExemploWeb.Pagina" %>
<html>
<head><title>IxtatoDiversos - WebLabeledTextBox</title></head>
<body>
  <form runat="server">
    <asp:Panel ID="pnlCampos" runat="server" />
    <asp:Button ID="btnFormatar" runat="server" Text="Formatar" />
  </form>
</body>
</html>
