<%@ Page Language="VB" AutoEventWireup="false" CodeFile="Options.aspx.vb" Inherits="Settings" MasterPageFile="~/Main.master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" Runat="Server">
    <asp:SqlDataSource ID="dsUsers" runat="server" 
        ConflictDetection="CompareAllValues" 
        OldValuesParameterFormatString="original_{0}" 
        ConnectionString="<%$ ConnectionStrings:IssueTrackingConnectionString %>" 
        SelectCommand="SELECT [ID], [FirstName], [LastName], [Tel], [Email] FROM [Users]" 
        UpdateCommand="UPDATE [Users] SET [FirstName] = @FirstName, [LastName] = @LastName, [Tel] = @Tel, [Email] = @Email WHERE [ID] = @original_ID">
        <UpdateParameters>
                <asp:Parameter Name="FirstName" Type="String" />
                <asp:Parameter Name="LastName" Type="String" />
                <asp:Parameter Name="Tel" Type="String" />
                <asp:Parameter Name="Email" Type="String" />
                <asp:Parameter Name="original_ID" Type="Int32" />
                <asp:Parameter Name="original_FirstName" Type="String" />
                <asp:Parameter Name="original_LastName" Type="String" />
                <asp:Parameter Name="original_Tel" Type="String" />
                <asp:Parameter Name="original_Email" Type="String" />
            </UpdateParameters>
    </asp:SqlDataSource>
        <table id="Table1"  height="100%" width="100%">
        <tr>
            <td valign="top">
                <table id="Table11" height="431" cellpadding="0" cellspacing="0" width="100%">
                    <tr>
                        <td style="width: 500px">
                            <dx:ASPxLabel ID="lblLogin" runat="server" Text="Options \ User Profile" 
                                Font-Bold="True" Font-Size="11pt">
                            </dx:ASPxLabel>
                                                </td>
                                                <td align="right">
                                                    <dx:ASPxHyperLink ID="hlHelp" runat="server" Text="Online Help" NavigateUrl="http://www.vendor.example/Products/ITM/Documentation.aspx" Target="_blank">
                            </dx:ASPxHyperLink>
                        </td>
                    </tr>
                    <tr>
                        <td colspan="2" valign="top">
                            <asp:DetailsView ID="dvOptions" runat="server" Height="100px" 
                                BorderStyle="None" Font-Size="8pt" DefaultMode="Edit" Width="100%" 
                                BorderWidth="0px" 
                                DataSourceID="dsUsers" DataKeyNames="ID" GridLines="None" 
                                AutoGenerateRows="False">
                                <FieldHeaderStyle Width="120px" />
                                <rowstyle Height="30px" VerticalAlign="Middle" />
                                <Fields>
                                    <asp:TemplateField HeaderText="First Name:&#160;" SortExpression="Title">
                                        <EditItemTemplate>
                                            <dx:ASPxTextBox MaxLength="128" ValidationSettings-ErrorFrameStyle-ForeColor="Red" ValidationSettings-ErrorFrameStyle-Paddings-Padding="3px" ValidationSettings-ErrorFrameStyle-Paddings-PaddingLeft="4px" ValidationSettings-ErrorFrameStyle-BackgroundImage-ImageUrl="~/Images/bgError.png" ValidationSettings-ErrorFrameStyle-Border-BorderColor="#FD4D3E" ValidationSettings-ErrorFrameStyle-Border-BorderStyle="Solid" ValidationSettings-ErrorFrameStyle-Border-BorderWidth="1px" ValidationSettings-ErrorFrameStyle-ErrorTextPaddings-PaddingRight="3px" ValidationSettings-EnableCustomValidation="True" ValidationSettings-CausesValidation="True" ValidationSettings-ErrorDisplayMode="Text" ValidationSettings-RequiredField-ErrorText="First name is required." ValidationSettings-RequiredField-IsRequired="True" Width="200px" runat="server" ID="tbFirstName" Value='<%# Eval("FirstName") %>'>
                                            </dx:ASPxTextBox>
                                        </EditItemTemplate>
                                        <HeaderStyle HorizontalAlign="Right" />
                                    </asp:TemplateField>
                                    <asp:TemplateField HeaderText="Last Name:&#160;" SortExpression="LastNameID">
                                        <EditItemTemplate>
                                            <dx:ASPxTextBox MaxLength="128" ValidationSettings-ErrorFrameStyle-ForeColor="Red" ValidationSettings-ErrorFrameStyle-Paddings-Padding="3px" ValidationSettings-ErrorFrameStyle-Paddings-PaddingLeft="4px" ValidationSettings-ErrorFrameStyle-BackgroundImage-ImageUrl="~/Images/bgError.png" ValidationSettings-ErrorFrameStyle-Border-BorderColor="#FD4D3E" ValidationSettings-ErrorFrameStyle-Border-BorderStyle="Solid" ValidationSettings-ErrorFrameStyle-Border-BorderWidth="1px" ValidationSettings-ErrorFrameStyle-ErrorTextPaddings-PaddingRight="3px" ValidationSettings-EnableCustomValidation="True" ValidationSettings-CausesValidation="True" ValidationSettings-ErrorDisplayMode="Text" ValidationSettings-RequiredField-ErrorText="Last Name is required." ValidationSettings-RequiredField-IsRequired="True" Width="200px" runat="server" ID="tbLastName" Value='<%# Eval("LastName") %>'>
                                            </dx:ASPxTextBox>
                                        </EditItemTemplate>
                                        <HeaderStyle HorizontalAlign="Right" />
                                    </asp:TemplateField>
                                    <asp:TemplateField HeaderText="E-Mail:&#160;" SortExpression="email">
                                        <EditItemTemplate>
                                            <dx:ASPxTextBox MaxLength="128" ValidationSettings-ErrorFrameStyle-ForeColor="Red" ValidationSettings-ErrorFrameStyle-Paddings-Padding="3px" ValidationSettings-ErrorFrameStyle-Paddings-PaddingLeft="4px" ValidationSettings-ErrorFrameStyle-BackgroundImage-ImageUrl="~/Images/bgError.png" ValidationSettings-ErrorFrameStyle-Border-BorderColor="#FD4D3E" ValidationSettings-ErrorFrameStyle-Border-BorderStyle="Solid" ValidationSettings-ErrorFrameStyle-Border-BorderWidth="1px" ValidationSettings-ErrorFrameStyle-ErrorTextPaddings-PaddingRight="3px" ValidationSettings-EnableCustomValidation="True" ValidationSettings-CausesValidation="True" ValidationSettings-ErrorDisplayMode="Text" ValidationSettings-RequiredField-ErrorText="E-Mail is required." ValidationSettings-RequiredField-IsRequired="True" ValidationSettings-RegularExpression-ErrorText="Invlid E-Mail" ValidationSettings-RegularExpression-ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" Width="200px" runat="server" ID="tbEmail" Value='<%# Eval("email") %>'>
                                            </dx:ASPxTextBox>
                                        </EditItemTemplate>
                                        <HeaderStyle HorizontalAlign="Right" />
                                    </asp:TemplateField>
                                    <asp:TemplateField HeaderText="Phone:&#160;" SortExpression="Tel">
                                        <EditItemTemplate>
                                            <dx:ASPxTextBox MaxLength="128" ValidationSettings-ErrorFrameStyle-ForeColor="Red" ValidationSettings-ErrorFrameStyle-Paddings-Padding="3px" ValidationSettings-ErrorFrameStyle-Paddings-PaddingLeft="4px" ValidationSettings-ErrorFrameStyle-BackgroundImage-ImageUrl="~/Images/bgError.png" ValidationSettings-ErrorFrameStyle-Border-BorderColor="#FD4D3E" ValidationSettings-ErrorFrameStyle-Border-BorderStyle="Solid" ValidationSettings-ErrorFrameStyle-Border-BorderWidth="1px" ValidationSettings-ErrorFrameStyle-ErrorTextPaddings-PaddingRight="3px" ValidationSettings-EnableCustomValidation="True" ValidationSettings-CausesValidation="True" ValidationSettings-ErrorDisplayMode="Text" ValidationSettings-RegularExpression-ErrorText="Enter correct phone number" ValidationSettings-RegularExpression-ValidationExpression="\d*" Width="200px" runat="server" ID="tbTel" Value='<%# Eval("Tel") %>'>
                                            </dx:ASPxTextBox>
                                        </EditItemTemplate>
                                        <HeaderStyle HorizontalAlign="Right" />
                                    </asp:TemplateField>
                                    <asp:TemplateField>
                                        <EditItemTemplate>
                                                <table>
                                                    <tr>
                                                        <td>
                                                            <dx:ASPxButton Width="68px" ID="btnUpdate" 
                                                            runat="server" Text="Update" 
                                                            CssFilePath="~/App_Themes/BlackGlass/{0}/styles.css" CssPostfix="BlackGlass" 
                                                            CommandName="Update">
                                                        </dx:ASPxButton>
                                                        </td>
                                                        <td>
                                                            <dx:ASPxButton Width="68px" ID="btnCancel" runat="server" Text="Cancel" 
                                                            CssFilePath="~/App_Themes/BlackGlass/{0}/styles.css" CssPostfix="BlackGlass" 
                                                            CausesValidation="False" CommandName="Cancel">
                                                        </dx:ASPxButton>
                                                        </td>
                                                    </tr>
                                                </table>
                                        </EditItemTemplate>
                                    </asp:TemplateField>
                                </Fields>
                            </asp:DetailsView>
                            <dx:ASPxLabel ID="lblMessage" runat="server" Font-Bold="True" 
                                Text="Data was updated." Visible="False">
                            </dx:ASPxLabel>
                        </td>
                    </tr>
                </table>
            </td>
        </tr>
    </table>
</asp:Content>
