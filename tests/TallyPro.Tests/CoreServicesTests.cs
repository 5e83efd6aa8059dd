/*
 * Checks that the two services reject bad numbers and codes with argument exceptions that name the
 * parameter. Both services are built with null, so each check has to throw before anything uses
 * that dependency. A whitespace-only code counts as missing and raises ArgumentNullException.
 */
using System;
using TallyProCore.Services;
using Xunit;

namespace TallyPro.Tests
{
    public class CoreServicesTests
    {
        [Fact]
        public void GetClient_RejectsCompanyBelowOneAndBlankCode()
        {
            var service = new ClientService(null);
            Assert.Throws<ArgumentException>("companyNumber", () => service.GetClient(0, "C001"));
            Assert.Throws<ArgumentNullException>("code", () => service.GetClient(1, "  "));
        }

        [Fact]
        public void IsLinkedUserValid_RejectsNumbersBelowOne()
        {
            var service = new EmployeeService(null);
            Assert.Throws<ArgumentException>("companyNumber", () => service.IsLinkedUserValid(0, 1, 1, out _, out _));
            Assert.Throws<ArgumentException>("employeeNumber", () => service.IsLinkedUserValid(1, 0, 1, out _, out _));
            Assert.Throws<ArgumentException>("userNumber", () => service.IsLinkedUserValid(1, 1, -1, out _, out _));
        }
    }
}
