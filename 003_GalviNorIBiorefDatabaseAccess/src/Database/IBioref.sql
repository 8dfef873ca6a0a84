-- Schema of the reference database (IBioref.db) that BiorefDbContext opens: one table per
-- mapped model, the columns named as the model properties. It holds no rows.

CREATE TABLE Country (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, NameFrench TEXT,
  Latitude REAL, Longitude REAL, Zoom INTEGER);
CREATE TABLE CountrySubdivisionType (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, NameResourceKey TEXT);
CREATE TABLE CountrySubdivision (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, NameFrench TEXT,
  Latitude REAL, Longitude REAL, Zoom INTEGER, IsSuitableToHostBiorefinery INTEGER,
  CountryId INTEGER REFERENCES Country (Id), CountrySubdivisionTypeId INTEGER REFERENCES CountrySubdivisionType (Id));
CREATE TABLE CountrySubdivisionBorderCoordinates (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, Latitude REAL, Longitude REAL, "Order" INTEGER,
  CountrySubdivisionId INTEGER REFERENCES CountrySubdivision (Id));
CREATE TABLE CountrySubdivisionStatistic (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, WoodSupply REAL,
  OverallGhgReductionTarget REAL, HeavyIndustryGhgReductionTarget REAL, PulpAndPaperGhgReductionTarget REAL,
  AnnualGhgTypicalLightTransportation REAL, CountrySubdivisionId INTEGER REFERENCES CountrySubdivision (Id));
CREATE TABLE IndustrySector (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, Code TEXT);
CREATE TABLE JobCategory (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, PositionNameResourceKey TEXT, Code TEXT,
  ReferenceHeadcountTypeEnumKey INTEGER);
CREATE TABLE Multiplier (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, Direct REAL, Total REAL,
  CountrySubdivisionId INTEGER REFERENCES CountrySubdivision (Id), IndustrySectorId INTEGER REFERENCES IndustrySector (Id));
CREATE TABLE Wage (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, Salary REAL,
  CountrySubdivisionId INTEGER REFERENCES CountrySubdivision (Id), JobCategoryId INTEGER REFERENCES JobCategory (Id));
CREATE TABLE Region (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, Code TEXT,
  CountrySubdivisionId INTEGER REFERENCES CountrySubdivision (Id));
CREATE TABLE RegionSubdivision (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT,
  Latitude REAL, Longitude REAL, Zoom INTEGER, RegionId INTEGER REFERENCES Region (Id));
CREATE TABLE DrainageRegion (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, AverageAnnualWaterYield REAL);
CREATE TABLE RegionEnvironmentalStatistic (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME,
  DrainageRegionId INTEGER REFERENCES DrainageRegion (Id), RegionId INTEGER REFERENCES Region (Id));
CREATE TABLE RegionSocioEconomicStatistic (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, OverallNumberOfPeople REAL,
  MedianTotalIncome REAL, ForestryRelatedNumberOfPeople REAL, IndigenousTotalNumberOfBusiness REAL, RegionId INTEGER REFERENCES Region (Id));
CREATE TABLE SurroundingRegion (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME,
  BaseRegionId INTEGER REFERENCES Region (Id), SurroundingRegionId INTEGER REFERENCES Region (Id));
CREATE TABLE UtilityAndMillAndTechnologyType (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, EnumKey INTEGER);
CREATE TABLE CompetitiveProductCategory (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, EnumKey INTEGER);
CREATE TABLE CompetitiveProductType (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, EnumKey INTEGER,
  FullProductionCost REAL, IndustrySectorId INTEGER REFERENCES IndustrySector (Id), CategoryId INTEGER REFERENCES CompetitiveProductCategory (Id));
CREATE TABLE Feedstock (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT);
CREATE TABLE CompetitiveProductComposition (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, Coefficient REAL, TransportDistance REAL,
  CompetitiveProductTypeId INTEGER REFERENCES CompetitiveProductType (Id), FeedstockId INTEGER REFERENCES Feedstock (Id));
CREATE TABLE CompetitiveProductCountrySubdivisionMetrics (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, GHGIntensity REAL,
  EmissionFactors REAL, CompetitiveProductTypeId INTEGER REFERENCES CompetitiveProductType (Id),
  CountrySubdivisionId INTEGER REFERENCES CountrySubdivision (Id));
CREATE TABLE ProductType (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, EnumKey INTEGER,
  UnitTypeEnumKey INTEGER, LHV REAL, Density REAL, IsBiofuel INTEGER, IsDensityCalculated INTEGER,
  AdmissibleVolumeBiofuelIncentiveOnProduction REAL, AdmissibleVolumeBiofuelBlenderTaxCredit REAL,
  IncentiveValueBiofuelIncentiveOnProduction REAL, CarbonIntensityBenchmarkBiofuelIncentiveOnGHGEmissionsReduction REAL,
  TaxCreditBiofuelBlenderTaxCredit REAL, Price REAL);
CREATE TABLE ProductPortfolio (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, DisplacementRatio REAL,
  MinimumDisplacementRatio REAL, MaximumDisplacementRatio REAL, IsDefaultCompetitiveProduct INTEGER,
  CompetitiveProductTypeId INTEGER REFERENCES CompetitiveProductType (Id), ProductTypeId INTEGER REFERENCES ProductType (Id),
  UtilityAndMillAndTechnologyTypeId INTEGER REFERENCES UtilityAndMillAndTechnologyType (Id));
CREATE TABLE BiopathwayOption (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, EnumKey INTEGER);
CREATE TABLE BiopathwaySubOption (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, EnumKey INTEGER);
CREATE TABLE Biopathway (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME,
  UtilityAndMillAndTechnologyTypeId INTEGER REFERENCES UtilityAndMillAndTechnologyType (Id),
  BiopathwayOptionId INTEGER REFERENCES BiopathwayOption (Id), BiopathwaySubOptionId INTEGER REFERENCES BiopathwaySubOption (Id));
CREATE TABLE BiopathwayGeographicalInformation (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, AverageWage REAL,
  PercentageOfTPC REAL, CountrySubdivisionId INTEGER REFERENCES CountrySubdivision (Id), BiopathwayId INTEGER REFERENCES Biopathway (Id));
CREATE TABLE BiopathwayLabor (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, ReferenceCapacity REAL, NumberOfWorker REAL,
  ScaleUpFactor REAL, IsIntegrated INTEGER, BiopathwayId INTEGER REFERENCES Biopathway (Id), JobCategoryId INTEGER REFERENCES JobCategory (Id));
CREATE TABLE ImpactCategoryType (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, NameResourceKey TEXT, EnumKey INTEGER);
CREATE TABLE LCAImpact (Id INTEGER PRIMARY KEY, CreatedAt DATETIME, UpdatedAt DATETIME, UnitImpactValue REAL,
  CompetitiveProductTypeId INTEGER REFERENCES CompetitiveProductType (Id), CountrySubdivisionId INTEGER REFERENCES CountrySubdivision (Id),
  ImpactCategoryTypeId INTEGER REFERENCES ImpactCategoryType (Id));
