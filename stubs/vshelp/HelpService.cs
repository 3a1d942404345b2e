// Stand-in for the IDE's help service (SVsHelp); not the IDE's help viewer. It prints each topic
// asked for and keeps the last F1 keyword; the other members are not used by the project.
using System;
using Microsoft.VisualStudio.VSHelp;

namespace VsHelpStub
{
    public class HelpService : Help
    {
        public string LastKeyword { get; private set; }

        public void DisplayTopicFromF1Keyword(string pszKeyword)
        {
            LastKeyword = pszKeyword;
            Console.WriteLine("Help topic requested: " + pszKeyword);
        }

        /// <summary>
        /// Every member from here down throws NotImplementedException, while the IDE's help service
        /// carries out the call. A caller that reaches any of them here fails with that exception
        /// instead of getting a topic, a value or a UI.
        /// </summary>
        public void CanShowFilterUI() { throw new NotImplementedException(); }
        public void CanSyncContents(string bstrURL) { throw new NotImplementedException(); }
        public void Close() { throw new NotImplementedException(); }
        public void Contents() { throw new NotImplementedException(); }
        public void DisplayTopicFrom_OLD_Help(string bstrFile, uint Id) { throw new NotImplementedException(); }
        public void DisplayTopicFromId(string bstrFile, uint Id) { throw new NotImplementedException(); }
        public void DisplayTopicFromKeyword(string pszKeyword) { throw new NotImplementedException(); }
        public void DisplayTopicFromURL(string pszURL) { throw new NotImplementedException(); }
        public void DisplayTopicFromURLEx(string pszURL, IVsHelpTopicShowEvents pIVsHelpTopicShowEvents) { throw new NotImplementedException(); }
        public void FilterUI() { throw new NotImplementedException(); }
        public string GetNextTopic(string bstrURL) { throw new NotImplementedException(); }
        public object GetObject(string bstrMoniker, string bstrOptions) { throw new NotImplementedException(); }
        public string GetPrevTopic(string bstrURL) { throw new NotImplementedException(); }
        public void Index() { throw new NotImplementedException(); }
        public void IndexResults() { throw new NotImplementedException(); }
        public void Search() { throw new NotImplementedException(); }
        public void SearchResults() { throw new NotImplementedException(); }
        public void SetCollection(string bstrCollection, string bstrFilter) { throw new NotImplementedException(); }
        public void SyncContents(string bstrURL) { throw new NotImplementedException(); }
        public void SyncIndex(string bstrKeyword, int fShow) { throw new NotImplementedException(); }
        public string Collection { get { throw new NotImplementedException(); } }
        public string Filter { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public string FilterQuery { get { throw new NotImplementedException(); } }
        object Help.Help { get { throw new NotImplementedException(); } }
        public IVsHelpOwner HelpOwner { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public object HxSession { get { throw new NotImplementedException(); } }
    }
}
