-- Tables and rows for the KamuDatabase tests; column names are the ones ObjectHelper reads.
CREATE TABLE proje (id bigint, globalid uuid, belge_globalid uuid, ad text, kod text, harita text, tur int, aciklama text);
INSERT INTO proje VALUES (1, '11111111-0000-0000-0000-000000000001', NULL, 'Boru Hattı', 'BH-1', 'bh.xml', 2, 'ilk');

CREATE TABLE parsel (id bigint, globalid uuid, kod text, proje_globalid uuid, belge_globalid uuid, zemin_id int,
  il text, ilce text, mahalle text, ada text, parsel text, pafta text, cinsi text, mevki text, cilt text, sayfa text, tapu_alani float8,
  bolge_id int, kadastral_durum int, malik_tipi int, istimlak_turu int, istimlak_serhi int, dava10_durumu bool, dava27_durumu bool,
  istimlak_disi bool, devir_durumu bool, edinim_durumu int, odeme_durumu bool);
INSERT INTO parsel (id, globalid, proje_globalid, il, ilce, mahalle, ada, parsel, tapu_alani, malik_tipi, istimlak_disi) VALUES
  (1, '22222222-0000-0000-0000-000000000010', '11111111-0000-0000-0000-000000000001', 'Ankara', 'Polatlı', 'Yenice', '2', '10', 500, 3, false),
  (2, '22222222-0000-0000-0000-000000000002', '11111111-0000-0000-0000-000000000001', 'Ankara', 'Polatlı', 'Yenice', '2', '2', 300, 1, true),
  (3, '22222222-0000-0000-0000-000000000009', '11111111-0000-0000-0000-000000000001', 'Ankara', 'Polatlı', 'Yenice', '10', '1', 100, 1, false);

CREATE TABLE kamulastirma (id bigint, globalid uuid, parsel_globalid uuid, alan float8, bedel float8, turu int, amaci int, asamasi int);
INSERT INTO kamulastirma VALUES
  (1, '33333333-0000-0000-0000-000000000001', '22222222-0000-0000-0000-000000000010', 100, 50, 1, 1, 1),
  (2, '33333333-0000-0000-0000-000000000002', '22222222-0000-0000-0000-000000000010', 30, 50, 1, 1, 2),
  (3, '33333333-0000-0000-0000-000000000003', '22222222-0000-0000-0000-000000000002', 40, 20, 2, 1, 1),
  (4, '33333333-0000-0000-0000-000000000004', '22222222-0000-0000-0000-000000000009', 10, 5, 3, 1, 1);

CREATE TABLE kisi (id bigint, globalid uuid, tc_kimlik_no float8, adi text, soyadi text, baba text, dogum_tarihi date, dogum_yeri text,
  cinsiyet text, durumu text, adres text, telefon text, banka_hesap text, iban text, davetiye_teblig_durumu int, davetiye_alinma_durumu int,
  gorusme_durumu int, gorusme_no int, gorusme_tarihi date, anlasma_durumu int, anlasma_tarihi date, anlasma_dusunceler text, tescil_durumu int);
INSERT INTO kisi (id, globalid, tc_kimlik_no, adi, soyadi, baba, dogum_tarihi, durumu) VALUES
  (1, '44444444-0000-0000-0000-000000000001', 12345678901, 'Ali', 'Kaya', 'Veli', '1950-03-04', 'Ölü'),
  (2, '44444444-0000-0000-0000-000000000002', 12345678902, 'Ayşe', 'Demir', 'Hasan', NULL, 'Sağ');

CREATE TABLE hisse (parsel_globalid uuid, kisi_globalid uuid, pay float8, payda float8, tapu_tarihi date, hisse_aciklama text);
INSERT INTO hisse VALUES
  ('22222222-0000-0000-0000-000000000010', '44444444-0000-0000-0000-000000000001', 1, 2, '2001-05-06', 'miras'),
  ('22222222-0000-0000-0000-000000000010', '44444444-0000-0000-0000-000000000002', 1, 2, NULL, NULL),
  ('22222222-0000-0000-0000-000000000002', '44444444-0000-0000-0000-000000000002', 1, 1, NULL, NULL);

CREATE TABLE varis (id bigint, varis_globalid uuid, adi text, soyadi text, durumu text);
INSERT INTO varis VALUES (1, '55555555-0000-0000-0000-000000000001', 'Can', 'Kaya', 'Sağ');

CREATE TABLE mustemilat (id bigint, globalid uuid, parsel_globalid uuid, kisi_globalid uuid, odeme_globalid uuid, belge_globalid uuid,
  tanim text, adet float8, birim_fiyat float8, malik bool, pay float8, payda float8);
INSERT INTO mustemilat VALUES (1, '66666666-0000-0000-0000-000000000001', '22222222-0000-0000-0000-000000000010', NULL, NULL, NULL, 'Ahır', 2, 1500, true, 1, 3);

CREATE TABLE mevsimlik (id bigint, globalid uuid, parsel_globalid uuid, kisi_globalid uuid, odeme_globalid uuid, belge_globalid uuid,
  tanim text, alan float8, birim_fiyat float8, malik bool, pay float8, payda float8);
INSERT INTO mevsimlik VALUES (1, '77777777-0000-0000-0000-000000000001', '22222222-0000-0000-0000-000000000010', NULL, NULL, NULL, 'Buğday', 250.5, 3, false, 1, 2);

CREATE TABLE dava_acele (id bigint, globalid uuid, parsel_globalid uuid, belge_globalid uuid, mahkeme text, esas_no text, karar_no text,
  karar_tarihi date, dava_acilan_hisse_pay float8, dava_acilan_hisse_payda float8, toplam_kamulastirma_bedeli float8, dava_tarihi date,
  kesif_tarihi date, bloke_olur_no text, bloke_tarihi date, olur_tarihi date, avukat text, aciklama text);
INSERT INTO dava_acele (id, mahkeme, esas_no, dava_acilan_hisse_pay, dava_acilan_hisse_payda, dava_tarihi) VALUES (1, 'Polatlı 1. Asliye', '2020/15', 1, 2, '2020-02-03');

CREATE TABLE dava_tescil (id bigint, globalid uuid, parsel_globalid uuid, belge_globalid uuid, mahkeme text, esas_no text, karar_no text,
  karar_tarihi date, dava_acilan_hisse_pay float8, dava_acilan_hisse_payda float8, toplam_kamulastirma_bedeli float8, dava_tarihi date,
  birinci_kesif_tarihi date, birinci_durusma_tarihi date, ikinci_kesif_tarihi date, ikinci_durusma_tarihi date, ucuncu_durusma_tarihi date,
  bloke_olur_no text, olur_tarihi date, bloke_tarihi date, avukat text, aciklama text);
INSERT INTO dava_tescil (id, esas_no, toplam_kamulastirma_bedeli, ucuncu_durusma_tarihi) VALUES (1, '2021/7', 12500.5, '2021-09-10');

CREATE TABLE dava (id bigint, globalid uuid, parsel_globalid uuid, belge_globalid uuid, kesif_globalid uuid, durusma_globalid uuid,
  davali_globalid uuid, mahkeme text, esas_no text, karar_no text, karar_tarihi date, toplam_bedel float8, dava_tarihi date, olur_no text,
  olur_tarihi date, bloke_tarihi date, avukat text, tur int, aciklama text);
INSERT INTO dava (id, davali_globalid, karar_no, toplam_bedel, tur) VALUES (1, '44444444-0000-0000-0000-000000000001', '2022/3', 9000, 10);

CREATE TABLE kesif (id bigint, globalid uuid, dava_globalid uuid, kesif_no text, kesif_tarihi date, kesif_bedeli float8, aciklama text);
INSERT INTO kesif VALUES (1, NULL, '88888888-0000-0000-0000-000000000001', 'K-1', '2022-01-02', 7000, NULL);

CREATE TABLE durusma (id bigint, globalid uuid, dava_globalid uuid, durusma_no text, durusma_tarihi date, mahkeme_bedeli float8, aciklama text);
INSERT INTO durusma VALUES (1, NULL, '88888888-0000-0000-0000-000000000001', 'D-1', '2022-03-04', 8000, 'ertelendi');

CREATE TABLE odeme (id bigint, globalid uuid, parsel_globalid uuid, kisi_globalid uuid, onay_globalid uuid, belge_globalid uuid,
  odeme_tutar float8, odeme_tarih date, odeme_sekli int, odeme_tip int, odeme_durum bool, banka_sube text, hesap_no text, iban_no text,
  kaynak text, aciklama text);
INSERT INTO odeme (id, kisi_globalid, odeme_tutar, odeme_durum, iban_no) VALUES (1, '44444444-0000-0000-0000-000000000002', 4500, true, 'TR00 0001');

CREATE TABLE belge (id bigint, globalid uuid, belge_globalid uuid, ad text, yol text, tur int, aciklama text);
INSERT INTO belge VALUES (1, NULL, NULL, 'Tapu', '/belgeler/tapu.pdf', 2, NULL);
