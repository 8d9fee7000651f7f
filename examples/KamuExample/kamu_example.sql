-- Tables and rows that KamuExample reads: two projects, two neighbourhoods, parcels of each icon
-- kind (blocks and parcels numbered so that 2 sorts before 10) and their owners.
CREATE TABLE proje (globalid uuid PRIMARY KEY, ad text);
CREATE TABLE parsel (globalid uuid PRIMARY KEY, proje_globalid uuid REFERENCES proje, il text, ilce text, mahalle text,
  ada text, parsel text, istimlak_disi boolean, edinim_durumu int, malik_tipi int);
CREATE TABLE kisi (globalid uuid PRIMARY KEY, adi text, soyadi text, durumu text);
CREATE TABLE hisse (globalid uuid PRIMARY KEY, parsel_globalid uuid REFERENCES parsel, kisi_globalid uuid REFERENCES kisi,
  pay int, payda int);

INSERT INTO proje VALUES
  ('a0000000-0000-0000-0000-000000000001', 'Polatlı Boru Hattı'),
  ('a0000000-0000-0000-0000-000000000002', 'Konya Sulama Kanalı');

INSERT INTO parsel VALUES
  ('b0000000-0000-0000-0000-000000000001', 'a0000000-0000-0000-0000-000000000001', 'Ankara', 'Polatlı', 'Yenice', '2', '10', false, 0, 1),
  ('b0000000-0000-0000-0000-000000000002', 'a0000000-0000-0000-0000-000000000001', 'Ankara', 'Polatlı', 'Yenice', '2', '2', true, 0, 1),
  ('b0000000-0000-0000-0000-000000000003', 'a0000000-0000-0000-0000-000000000001', 'Ankara', 'Polatlı', 'Yenice', '10', '1', false, 1, 1),
  ('b0000000-0000-0000-0000-000000000004', 'a0000000-0000-0000-0000-000000000001', 'Ankara', 'Polatlı', 'Yenice', '10', '3', false, 2, 1),
  ('b0000000-0000-0000-0000-000000000005', 'a0000000-0000-0000-0000-000000000001', 'Ankara', 'Polatlı', 'Kuzey', '101', '4', false, 0, 3),
  ('b0000000-0000-0000-0000-000000000006', 'a0000000-0000-0000-0000-000000000001', 'Ankara', 'Polatlı', 'Kuzey', '101', '12', false, 0, 6),
  ('b0000000-0000-0000-0000-000000000007', 'a0000000-0000-0000-0000-000000000002', 'Konya', 'Çumra', 'Alibeyhüyüğü', '5', '7', false, 0, 10);

INSERT INTO kisi VALUES
  ('c0000000-0000-0000-0000-000000000001', 'Ali', 'Kaya', 'Ölü'),
  ('c0000000-0000-0000-0000-000000000002', 'Ayşe', 'Kaya', 'Sağ'),
  ('c0000000-0000-0000-0000-000000000003', 'Mehmet', 'Demir', 'Sağ'),
  ('c0000000-0000-0000-0000-000000000004', 'Hazine', '', '');

INSERT INTO hisse VALUES
  ('d0000000-0000-0000-0000-000000000001', 'b0000000-0000-0000-0000-000000000001', 'c0000000-0000-0000-0000-000000000001', 1, 2),
  ('d0000000-0000-0000-0000-000000000002', 'b0000000-0000-0000-0000-000000000001', 'c0000000-0000-0000-0000-000000000002', 1, 2),
  ('d0000000-0000-0000-0000-000000000003', 'b0000000-0000-0000-0000-000000000003', 'c0000000-0000-0000-0000-000000000003', 1, 1),
  ('d0000000-0000-0000-0000-000000000004', 'b0000000-0000-0000-0000-000000000005', 'c0000000-0000-0000-0000-000000000004', 1, 1);
