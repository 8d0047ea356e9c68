/*
 * Checks that a user accepts its stored password and refuses a longer one; the assembly attribute
 * runs the test classes one at a time.
 */
using MilaNix.Model;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ElmevelTests
{
    public class ElmevelUserTests
    {
        [Fact]
        public void CheckPassword_AcceptsOnlyTheStoredPassword()
        {
            ElmevelUser user = new ElmevelUser { UserName = "admin", Password = "1234" };

            Assert.True(user.CheckPassword("1234"));
            Assert.False(user.CheckPassword("12345"));
        }
    }
}
