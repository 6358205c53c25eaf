/*
 * Tests run OnlineSearch against a loopback TestPortal that answers given paths with canned bodies
 * and records each request path and query. Open sets up the portal setting, the single sign-on
 * token and the global OnlineSearch the way the window does. Call turns any callback-style
 * asynchronous method into a blocking call with a 10-second limit, and Get and Parse adapt the
 * string-download callbacks and JSON bodies for it. Most tests finish by asserting the exact
 * request list, which pins down how paths, f=json, query text and the token are joined.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading;
using System.Threading.Tasks;
using System.Web.Script.Serialization;
using System.Xml;
using Xunit;

namespace ESRI.ArcGIS.MapCenter.Tests
{
    /// <summary>
    /// Drives OnlineSearch as the window does, against a portal on loopback. The tests share the
    /// sign-on session and MapCenterEnvironment, so they run one after another.
    /// </summary>
    public class OnlineSearchTests
    {
        /// <summary>
        /// The organization and sign-in tests answer this path several times, each time with a
        /// different body.
        /// </summary>
        private const string Self = "/sharing/accounts/self";
        /// <summary>
        /// Embedded as the "user" object in accounts/self answers so that the session gets a
        /// signed-in user.
        /// </summary>
        private const string Jdoe = "{\"username\":\"jdoe\",\"fullName\":\"Jane Doe\",\"role\":\"account_admin\"}";

        /// <summary>
        /// Points the portal setting at portal, signs user in (null: no one), and opens OnlineSearch
        /// as the window does.
        /// </summary>
        private static OnlineSearch Open(TestPortal portal, string user)
        {
            Properties.Settings.Default.PortalUrl = portal.Url;
            // An empty token stands for signed out. "tok" reappears as token=tok in request
            // queries, and the referer given here is the one the write test expects the portal to
            // receive.
            ArcGISSingleSignon.SetToken(user == null ? "" : "tok", "http://localhost/", user);
            var search = new OnlineSearch(null, MapCenterSharedEnvironment.Instance.Certificate);
            // Replacing the global makes anything reading MapCenterEnvironment use this test's
            // portal.
            MapCenterEnvironment.OnlineSearch = search;
            return search;
        }

        private static T Call<T>(Action<Action<T>> start)
        {
            // TrySetResult keeps only the first result, so a callback that fires twice does not
            // throw.
            var done = new TaskCompletionSource<T>();
            // The call is started on the thread pool, which leaves the test thread free to wait
            // with a timeout instead of hanging.
            Task.Run(() => start(r => done.TrySetResult(r)));
            // Ten seconds, after which the test fails with "no answer" rather than blocking the
            // run.
            Assert.True(done.Task.Wait(10000), "no answer");
            return done.Task.Result;
        }

        private static DownloadStringCompletedEventArgs2 Get(Action<DownloadStringCompletedEventHandler2> start)
        {
            // Drops the sender so that string-download callbacks fit Call.
            return Call<DownloadStringCompletedEventArgs2>(cb => start((s, e) => cb(e)));
        }

        private static T Parse<T>(DownloadStringCompletedEventArgs2 e)
        {
            // The body is deserialized straight from the Result string of the completed download.
            return new JavaScriptSerializer().Deserialize<T>(e.Result);
        }

        [Fact]
        public void SearchFindsItemsAndGroups()
        {
            using (var portal = new TestPortal())
            {
                portal.Answer("/sharing/search", "{\"query\":\"roads\",\"total\":1,\"start\":1,\"num\":100,\"nextStart\":-1,\"results\":[{\"id\":\"i1\",\"title\":\"Roads\",\"type\":\"Map Service\",\"itemType\":\"url\",\"numViews\":7}]}");
                portal.Answer("/sharing/community/groups", "{\"total\":1,\"start\":1,\"results\":[{\"id\":\"g1\",\"title\":\"Featured Maps\",\"featuredItemsId\":\"f1\",\"sortField\":\"title\",\"sortOrder\":\"asc\"}]}");
                var search = Open(portal, "jdoe");

                // The query is passed through raw: the request assertion shows it placed after
                // f=json&q= with the token appended last.
                var items = Get(cb => search.DoSearch("(roads)&num=100", cb));
                var groups = Parse<OnlineSearchGroupsResponse>(Get(cb => search.DoGroupSearch("title:Featured&num=100", cb)));

                // Mono's JavaScriptSerializer can't fill the ObservableCollection of OnlineSearchResponse,
                // so the items are read as a list.
                var serializer = new JavaScriptSerializer();
                var results = ((IDictionary<string, object>)serializer.DeserializeObject(items.Result))["results"];
                // The raw results are serialized back to JSON and read again as a typed list.
                var item = serializer.Deserialize<List<OnlineSearchItem>>(serializer.Serialize(results)).Single();
                Assert.Equal("url", item.ItemType);
                Assert.Equal(7, item.NumViews);
                Assert.Equal("f1", groups.Results.Single().FeaturedItemsId);
                // The two searches go to different endpoints but share the same f=json, q and
                // token layout.
                Assert.Equal(new[] { "/sharing/search?f=json&q=(roads)&num=100&token=tok", "/sharing/community/groups?f=json&q=title:Featured&num=100&token=tok" }, portal.Requests);
            }
        }

        [Fact]
        public void OrganizationAndUserComeFromAccountsSelf()
        {
            using (var portal = new TestPortal())
            {
                // One accounts/self body fills both the organization and, through its "user"
                // object, the user.
                portal.Answer(Self, "{\"id\":\"org1\",\"name\":\"Northwind\",\"portalName\":\"ArcGIS Online\",\"portalMode\":\"multitenant\",\"canSearchPublic\":true,\"featuredItemsGroupQuery\":\"title:Featured\",\"user\":" + Jdoe + "}");
                // Opened signed out, so only the portal's answer can produce a signed-in user
                // here.
                var search = Open(portal, null);
                Assert.False(search.IsSignedIn());

                // A null exception in the callback means success.
                Assert.Null(Call<Exception>(cb => search.GetOrganization(cb)));

                // The "multitenant" string is mapped to the enum value.
                Assert.Equal(PortalMode.MultiTenant, search.Organization.PortalMode);
                Assert.Equal("title:Featured", search.Organization.FeaturedItemsGroupQuery);
                Assert.Equal("account_admin", search.User.Role);
                // The user the portal reports for the session counts as signed in.
                Assert.True(search.IsSignedIn());
                // Signed out, accounts/self is asked with clientAppType, the current UI culture
                // and f=json, and with no token.
                Assert.Equal("/sharing/accounts/self?clientAppType=desktop&culture=" + CultureInfo.CurrentUICulture.Name + "&f=json", portal.Requests.Single());
            }
        }

        [Fact]
        public void MyContentListsRootAndFolders()
        {
            using (var portal = new TestPortal())
            {
                portal.Answer("/sharing/content/users/jdoe", "{\"items\":[{\"id\":\"i1\",\"title\":\"Roads\",\"type\":\"Layer Package\",\"tags\":[\"roads\",\"city\"]}],\"folders\":[{\"id\":\"f1\",\"title\":\"Work\"}]}");
                portal.Answer("/sharing/content/users/jdoe/f1", "{\"items\":[{\"id\":\"i2\",\"title\":\"Parcels\",\"type\":\"Map Service\"}],\"folders\":[]}");
                var search = Open(portal, "jdoe");

                var root = Parse<OnlineUserContentResponse>(Get(cb => search.FindUserContent(cb)));
                // The folder id is passed both as the folder to list and as the state returned
                // with the result.
                var folder = Get(cb => search.FindUserContentInFolder(root.Folders[0].Id, cb, root.Folders[0].Id));

                // The tags array ["roads","city"] is joined with commas into TagList.
                Assert.Equal("roads,city", root.Items.Single().TagList);
                // The window files a folder's items under the folder id it gets back as UserState.
                Assert.Equal("f1", folder.UserState);
                Assert.Equal("i2", Parse<OnlineUserContentResponse>(folder).Items.Single().Id);
                // The folder listing is the root path with the folder id appended.
                Assert.Equal(new[] { "/sharing/content/users/jdoe?f=json&token=tok", "/sharing/content/users/jdoe/f1?f=json&token=tok" }, portal.Requests);
            }
        }

        [Fact]
        public void NotificationsAndInvitationsAreTheUsers()
        {
            using (var portal = new TestPortal())
            {
                // Received is a number of milliseconds in the JSON but is read back as the string
                // "1328221046000".
                portal.Answer("/sharing/community/users/jdoe/notifications", "{\"notifications\":[{\"id\":\"n1\",\"received\":1328221046000}]}");
                portal.Answer("/sharing/community/users/jdoe/invitations", "{\"userInvitations\":[{\"id\":\"v1\",\"groupId\":\"g1\"}]}");
                portal.Answer("/sharing/community/users/jdoe/invitations/g1", "{\"group\":{\"id\":\"g1\",\"title\":\"Transport\"},\"received\":1328221046001}");

                // Signed out, the callback gets null args and nothing is asked.
                Assert.Null(Get(cb => Open(portal, null).FindUserNotifications(cb)));
                var search = Open(portal, "jdoe");
                var notifications = Parse<OnlineUserNotificationResponse>(Get(cb => search.FindUserNotifications(cb)));
                var invitations = Parse<OnlineUserInvitationsResponse>(Get(cb => search.FindUserInvitations(cb)));
                // The group id from the invitation list selects the single invitation; null is the
                // user state.
                var invitation = Parse<OnlineUserInvitationResponse>(Get(cb => search.FindUserInvitation(invitations.UserInvitations.Single().GroupId, cb, null)));

                Assert.Equal("1328221046000", notifications.Notifications.Single().Received);
                Assert.Equal("Transport", invitation.Group.Title);
                // Three requests, because the signed-out notifications call added none.
                Assert.Equal(3, portal.Requests.Count);
            }
        }

        [Fact]
        public void GroupMembershipComesFromUserAndGroup()
        {
            using (var portal = new TestPortal())
            {
                portal.Answer("/sharing/community/users/jdoe", "{\"username\":\"jdoe\",\"fullName\":\"Jane Doe\",\"groups\":[{\"id\":\"g1\",\"title\":\"Transport\",\"userMembership\":{\"memberType\":\"owner\",\"applications\":1}}]}");
                portal.Answer("/sharing/community/groups/g1", "{\"id\":\"g1\",\"isInvitationOnly\":true,\"userMembership\":{\"memberType\":\"owner\"}}");
                portal.Answer("/sharing/community/groups/g1/users", "{\"owner\":\"jdoe\",\"users\":[\"ann\",\"bob\"]}");
                portal.Answer("/sharing/community/groups/g1/applications", "{\"applications\":[{\"username\":\"carl\",\"received\":1328221046000}]}");
                portal.Answer("/sharing/community/users/carl", "{\"username\":\"carl\",\"fullName\":\"Carl Berg\",\"role\":\"account_user\"}");
                var search = Open(portal, "jdoe");

                // Called with only a callback, FindUserName looks up the signed-in user and stores
                // the result as search.User.
                var me = Call<FindUserNameEventArgs>(cb => search.FindUserName((s, e) => cb(e)));
                var mine = me.result.Groups.Single();
                var group = Parse<OnlineSearchGroupItem>(Get(cb => search.FindGroup(mine.Id, cb, mine.Id)));
                var members = Parse<OnlineGroupMembers>(Get(cb => search.FindGroupMembers(mine.Id, cb)));
                // The group object itself is passed as user state, and Assert.Same later checks
                // that the same instance comes back.
                var applications = Get(cb => search.FindGroupApplications(mine.Id, cb, mine));

                Assert.Equal("Jane Doe", search.FullUserName);
                Assert.Same(me.result, search.User);
                // The applications count is read from the userMembership inside the user's group
                // list.
                Assert.Equal(1, mine.UserMembership.Applications);
                Assert.Equal("owner", group.UserMembership.MemberType);
                Assert.True(group.IsInvitationOnly);
                Assert.Equal(new[] { "ann", "bob" }, members.Users);
                Assert.Same(mine, applications.UserState);
                // The applicant's name comes from the applications list, which the next lookup
                // then resolves to a full name.
                Assert.Equal("carl", Parse<OnlineGroupApplicationsResponse>(applications).Applications.Single().Username);
                // The applicant's name is looked up without replacing the signed-in user.
                var applicant = Call<FindUserNameEventArgs>(cb => search.FindUserName("carl", (s, e) => cb(e), null));
                Assert.Equal("Carl Berg", applicant.result.FullName);
                Assert.Equal("Jane Doe", search.FullUserName);
                Assert.Same(me.result, search.User);
            }
        }

        [Fact]
        public void SignInAndOutChangeTheSession()
        {
            using (var portal = new TestPortal())
            {
                // This answer has no user, so nobody would count as signed in from it.
                portal.Answer(Self, "{\"portalMode\":\"singletenant\"}");
                var search = Open(portal, null);

                // The sign-on signs in no one, so there is no token and nothing is asked.
                Assert.Null(Call<Exception>(cb => search.SignIn(cb)));
                // Both the SignedIn property and IsSignedIn report signed out.
                Assert.False(search.SignedIn);
                Assert.Empty(portal.Requests);

                ArcGISSingleSignon.SetToken("tok", "", "jdoe");
                // The answer now includes a user, so sign-in takes the full name from it.
                portal.Answer(Self, "{\"portalMode\":\"singletenant\",\"user\":" + Jdoe + "}");
                Assert.Null(Call<Exception>(cb => search.SignIn(cb)));
                Assert.True(search.IsSignedIn());
                Assert.Equal("Jane Doe", search.User.FullName);
                // The token is the last query parameter on the signed-in accounts/self request.
                Assert.EndsWith("&f=json&token=tok", portal.Requests.Last());

                // The sign-out request gets an answer without a user.
                portal.Answer(Self, "{\"portalMode\":\"singletenant\"}");
                Assert.Null(Call<Exception>(cb => search.SignOut(cb)));
                Assert.False(search.IsSignedIn());
                Assert.False(search.SignedIn);
                // Sign-out clears the token to "", so later requests carry none.
                Assert.Equal("", search.Token);
                Assert.EndsWith("&f=json", portal.Requests.Last());
                // Signed out, a write call fails at once.
                var join = Call<GroupOpEventArgs>(cb => search.JoinGroup("g1", (s, e) => cb(e)));
                // The message is matched exactly, including its two spaces.
                Assert.Equal("Access denied.  Not logged in.", join.Error.Message);
                // Only sign-in and sign-out reached the portal; the join sent nothing.
                Assert.Equal(2, portal.Requests.Count);
            }
        }

        [Fact]
        public void TokenAndPathsJoinAsTheCallsNeed()
        {
            using (var portal = new TestPortal())
            {
                portal.Answer("/sharing/content/items/i1/item.pkinfo", "{}");
                var search = Open(portal, "jdoe");
                string file = Path.GetTempFileName();

                // With folder "f1" the item path gains a folder segment, while null leaves it out,
                // as the first two expected requests show.
                Get(cb => search.FindItemDetails("i1", "f1", cb));
                Get(cb => search.FindItemDetails("i1", null, cb));
                // DownloadFile takes a portal-relative path and adds only the token, with no
                // f=json.
                var download = Call<System.ComponentModel.AsyncCompletedEventArgs>(cb => search.DownloadFile("/sharing/content/items/i1/item.pkinfo", file, (s, e) => cb(e)));

                // The target file path comes back as the download's UserState.
                Assert.Equal(file, download.UserState);
                Assert.Equal("{}", File.ReadAllText(file));
                File.Delete(file);
                Assert.Equal(new[]
                {
                    "/sharing/content/users/jdoe/f1/items/i1?f=json&token=tok",
                    "/sharing/content/users/jdoe/items/i1?f=json&token=tok",
                    "/sharing/content/items/i1/item.pkinfo?token=tok",
                }, portal.Requests);
            }
        }

        [Fact]
        public void ARelativeRedirectGoesToTheHostThatGaveIt()
        {
            using (var first = new TestPortal())
            using (var second = new TestPortal())
            {
                // The first portal points at an absolute URL on the second portal. The second
                // portal then gives the relative location "sharing/item.pkinfo", which must
                // resolve against the second host.
                first.Answer("/item.pkinfo", "301 " + second.Url + "moved");
                second.Answer("/moved", "302 sharing/item.pkinfo");
                second.Answer("/sharing/item.pkinfo", "{}");
                // Signed out, so the requests on the second portal carry no token.
                var search = Open(first, null);
                string file = Path.GetTempFileName();

                var download = Call<System.ComponentModel.AsyncCompletedEventArgs>(cb => search.DownloadExternalFile(first.Url + "item.pkinfo", file, (s, e) => cb(e)));

                Assert.Null(download.Error);
                Assert.Equal("{}", File.ReadAllText(file));
                File.Delete(file);
                // Both later hops reached the second portal, so the relative location was resolved
                // against the host that sent it.
                Assert.Equal(new[] { "/moved", "/sharing/item.pkinfo" }, second.Requests);
            }
        }

        [Fact]
        public void FeaturedContentIsTheFeaturedGroupsRelatedItems()
        {
            using (var portal = new TestPortal())
            {
                portal.Answer("/sharing/content/items/f1/relatedItems", "{\"relatedItems\":[{\"id\":\"i1\",\"title\":\"Roads\",\"type\":\"Map Service\",\"numViews\":7}]}");
                var search = Open(portal, "jdoe");

                // The relationship type and direction are passed through as query parameters ahead
                // of f=json and the token.
                var featured = Parse<RelatedItemsResult>(Get(cb => search.GetRelatedItems("f1", "FeaturedItems2Item", "forward", cb)));

                var item = featured.RelatedItems.Single();
                Assert.Equal("Map Service", item.Type);
                Assert.Equal(7, item.NumViews);
                // The featured page's row button shows the item itself.
                Assert.Equal("Roads", item.ToString());
                // The item id sits in the path and the relationship parameters in the query.
                Assert.Equal("/sharing/content/items/f1/relatedItems?relationshipType=FeaturedItems2Item&direction=forward&f=json&token=tok", portal.Requests.Single());
            }
        }

        [Fact]
        public void WriteCallsPostTheirFormWithTokenAndReferer()
        {
            using (var portal = new TestPortal())
            {
                var search = Open(portal, "jdoe");

                // Only the request is checked: the portal fails every POST (see TestPortal).
                search.InviteToGroup("g1", "ann,bob", null);

                Assert.True(SpinWait.SpinUntil(() => portal.Requests.Count == 1, 10000), "no request");
                // The write goes to a path under the group, with f=json and the token in the query
                // as well as in the form.
                Assert.Equal("/sharing/community/groups/g1/invite?f=json&token=tok", portal.Requests.Single());
                // The referer is the one given to SetToken in Open.
                Assert.Equal("http://localhost/", portal.Referer);
                // Multipart fields appear as name="users", a blank line and then the value, each
                // field ending with CRLF.
                Assert.Contains("name=\"users\"\r\n\r\nann,bob\r\n", portal.Form);
                Assert.Contains("name=\"f\"\r\n\r\njson\r\n", portal.Form);
            }
        }

        [Fact]
        public void UpdateCheckReadsTheVersionFile()
        {
            using (var portal = new TestPortal())
            {
                portal.Answer("/arcgisdesktopagoaddinversion.xml", "<version number=\"1.4\"/>");
                var search = Open(portal, "jdoe");
                string url = "";
                // GetURI fills url by reference; the request assertion shows it resolves to this
                // portal's root.
                new ArcGISSingleSignon().GetURI(esriArcGISUri.esriArcGISUpdateServer, ref url);

                // A fresh temp file is the target, and its path comes back as UserState for
                // loading and deleting.
                var download = Call<System.ComponentModel.AsyncCompletedEventArgs>(cb => search.DownloadExternalFile(url + "arcgisdesktopagoaddinversion.xml", Path.GetTempFileName(), (s, e) => cb(e)));

                var document = new XmlDocument();
                document.Load((string)download.UserState);
                File.Delete((string)download.UserState);
                var version = document.SelectSingleNode("version");
                // A missing attribute reads as "", as the next assertion relies on.
                Assert.Equal("1.4", version.GetAttributeValue("number"));
                // No download attribute: the window stops there.
                Assert.Equal("", version.GetAttributeValue("download"));
                // An external file is asked for without the token.
                Assert.Equal("/arcgisdesktopagoaddinversion.xml", portal.Requests.Single());
            }
        }

        [Fact]
        public void InviteDialogFindsUsers()
        {
            using (var portal = new TestPortal())
            {
                // A total of 101 with num 100 from start 1 leaves one result beyond the first
                // page.
                portal.Answer("/sharing/community/users", "{\"total\":101,\"start\":1,\"num\":100,\"results\":[{\"username\":\"ann\",\"fullName\":\"Ann Lee\"}]}");
                var search = Open(portal, "jdoe");

                // The query text is placed after q= unchanged, with &num=100 already part of it.
                var users = Parse<OnlineSearchUserResponse>(Get(cb => search.DoUserSearch("ann&num=100", cb)));

                Assert.Equal("Ann Lee", users.Results.Single().FullName);
                Assert.Equal("ann", users.Results.Single().Username);
                // The dialog pages on these.
                Assert.Equal(new[] { 101, 1, 100 }, new[] { users.Total, users.Start, users.Num });
                Assert.Equal("/sharing/community/users?f=json&q=ann&num=100&token=tok", portal.Requests.Single());
            }
        }

        [Fact]
        public void ErrorsReachTheCallbacks()
        {
            // Not in a using block, because the portal is disposed partway through to simulate it
            // going away.
            var portal = new TestPortal();
            // A page that is not JSON, such as a proxy's.
            portal.Answer(Self, "<html>Proxy error</html>");
            var search = Open(portal, null);
            // A body that is not JSON reaches the callback as an exception and leaves Organization
            // unset.
            Assert.NotNull(Call<Exception>(cb => search.GetOrganization(cb)));
            Assert.Null(search.Organization);

            // error.code 403: asked once more over https, which this portal doesn't speak.
            portal.Answer(Self, "{\"error\":{\"code\":403,\"message\":\"You do not have permissions to access this resource or perform this operation.\"}}");
            Assert.NotNull(Call<Exception>(cb => search.GetOrganization(cb)));
            // The switch to https outlives the failed call: IsHttps stays true and the portal URL
            // is rewritten to https on the same loopback host.
            Assert.True(search.IsHttps);
            Assert.StartsWith("https://127.0.0.1:", search.AGOLUrl);
            Assert.Null(search.Organization);

            // A transport failure: the portal is gone.
            portal.Dispose();
            // Reopened signed in so that FindUserName actually sends a request to the disposed
            // portal.
            search = Open(portal, "jdoe");
            // The transport failure surfaces as the WebException itself rather than a wrapped
            // error.
            Assert.IsType<WebException>(Call<Exception>(cb => search.GetOrganization(cb)));
            var me = Call<FindUserNameEventArgs>(cb => search.FindUserName((s, e) => cb(e)));
            Assert.NotNull(me.Error);
            Assert.Null(me.result);
            // On failure FullUserName is left as "" and the result is null, with the error in the
            // event args.
            Assert.Equal("", search.FullUserName);
        }
    }
}
