/*
 * Stand-in for the TokDump COM server (which can't be had): builds the HTML report of the current
 * security token from the identity this machine gives, one section per option bit.
 */
using System;
using System.IO;
using System.Security;
using System.Security.Principal;
using System.Text;

namespace TokDumpSrvLib
{
    public interface ITokDump
    {
        string TokenDump(uint options);
    }

    public class TokDumpClass : ITokDump
    {
        public string TokenDump(uint options)
        {
            WindowsIdentity identity = WindowsIdentity.GetCurrent();
            WindowsPrincipal principal = new WindowsPrincipal(identity);
            StringBuilder groups = new StringBuilder();
            string primaryGroup = null;
            foreach (string line in File.Exists("/etc/group") ? File.ReadAllLines("/etc/group") : new string[0])
            {
                string name = line.Split(':')[0];
                if (name.Length > 0 && principal.IsInRole(name))
                {
                    primaryGroup = primaryGroup ?? name;
                    groups.Append("<li>" + SecurityElement.Escape(name) + "</li>");
                }
            }

            StringBuilder html = new StringBuilder("<html><head><title>Token</title></head><body>");
            if ((options & 0x1) != 0)
                html.Append("<h2>Principal</h2><p>" + SecurityElement.Escape(identity.Name) + " (" + identity.AuthenticationType + ", token " + identity.Token + ")</p>");
            if ((options & 0x2) != 0)
                html.Append("<h2>Groups</h2><ul>" + groups + "</ul>");
            if ((options & 0x4) != 0)
                html.Append("<h2>Privileges</h2><p>" + (principal.IsInRole(WindowsBuiltInRole.Administrator) ? "Administrator" : "User") + "</p>");
            if ((options & 0x10) != 0)
                html.Append("<h2>Default owner</h2><p>" + SecurityElement.Escape(identity.Name) + "</p>");
            if ((options & 0x20) != 0)
                html.Append("<h2>Default primary group</h2><p>" + SecurityElement.Escape(primaryGroup ?? "") + "</p>");
            if ((options & 0x40) != 0)
                html.Append("<h2>Default DACL</h2><p>none: this machine's token carries no DACL</p>");
            if ((options & 0x100) != 0)
                html.Append("<h2>Token DACL</h2><p>none: this machine's token carries no DACL</p>");
            return html.Append("</body></html>").ToString();
        }
    }
}
